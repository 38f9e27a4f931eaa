' Finds balances whose foreign-currency amount nets to zero but whose euro amount does not, lets
' the user pick which to close, and posts a two-line exchange-difference entry for each one. Load
' drops and recreates a work table named after the PC; CaricaChiusure fills it from grouped
' partitadoppia sums; Ridimensiona binds it to DataGrid1; CalcolaTotali sums the flagged rows.
' Command3 walks the flagged rows and calls ChiudiSaldi for each, then deletes the row. The
' methods share module-level state: the sql string, the connection, the recordsets rrcd0, rrcd1
' and rrcd4, and this class's Euro, DValuta, iii, Inizio and Fine fields, so Command3 must set
' Euro and DValuta before each ChiudiSaldi call.
Imports System.Data.SqlClient
Imports ADODB
Imports Microsoft.Office.Interop
''' <summary>
''' Form for closing euro balances left over by exchange differences. Filters come from the project
''' combo, the contact combo, Check1 and Check3, and the cut-off date in Data.
''' </summary>
Friend Class ChiusuraDiffCambi
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set by Formatta_data in the date KeyPress handlers to say whether the typed date was
    ''' accepted.
    ''' </summary>
    Dim valida As Boolean
    ''' <summary>
    ''' Reused by Ridimensiona for each grid load; it is disposed after the reader has been loaded
    ''' into the DataTable.
    ''' </summary>
    Dim Command01 As New SqlCommand

    ''' <summary>
    ''' Grid row and first visible row, saved by the click and key handlers. Ridimensiona reads them
    ''' after rebinding to scroll back to where the user was.
    ''' </summary>
    Dim PosDgv1 As Integer  ' posizione selezionato
    Dim PosStart1 As Integer
    ''' <summary>
    ''' Holds the last SELECT that Ridimensiona ran, so EsportaInExcel can run the same query again
    ''' into the sheet.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    Dim DataComodo As Date
    Dim Risposta As Boolean

    ''' <summary>
    ''' Per-PC work table. Load and Ridimensiona set it to "ChiusuraAutoOng" followed by NomePc, so
    ''' each workstation gets its own copy.
    ''' </summary>
    Dim NomeTabella As String
    ''' <summary>
    ''' Project and contact filters. Zero means no filter, which is how CaricaChiusure and Command9
    ''' use them.
    ''' </summary>
    Dim C_Amm As Double
    Dim C_Contatto As Double
    Dim C_Progetto As Double

    Dim C_Valuta As Double
    Dim C_Comp As Double
    ''' <summary>
    ''' Transaction number that ChiudiSaldi gets from AggiornaProgressivoPrimaNota and writes to
    ''' both records of one closing.
    ''' </summary>
    Dim iii As Double
    Dim N_riga As Integer
    Dim N_Trans1 As Double
    Dim N_Trans2 As Double

    Private StatusStrip1 As New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' Progress-bar step per record and the current position. PosizioneBarra wraps to zero instead
    ''' of passing the maximum.
    ''' </summary>
    Dim PassiBarra As Double
    Dim PosizioneBarra As Decimal

    ''' <summary>
    ''' Inputs that Command3 sets before each call to ChiudiSaldi: Euro is the euro net of the row
    ''' and DValuta its D minus A net. importo is always zero in Command3.
    ''' </summary>
    Dim Euro As Double
    Dim importo As Double
    Dim DValuta As Double
    Dim ImportoD As Double
    Dim EuroD As Double
    ''' <summary>
    ''' First and last transaction numbers written in one Command3 run, shown to the user at the
    ''' end.
    ''' </summary>
    Dim Inizio As Integer
    Dim Fine As Integer

    ''' <summary>
    ''' Rebinds DataGrid1 to the work table joined with accounts, contacts, groups, currencies,
    ''' projects and sedi. It then hides and formats columns by position and restores the saved
    ''' scroll position. Every handler that changes the work table calls it afterwards.
    ''' </summary>
    Private Sub Ridimensiona()

        ' Recomputed here so the query uses the same table name that Load created.
        NomeTabella = "ChiusuraAutoOng" & NomePc

        ' The column order of this SELECT fixes the indexes used below. 0 is IDTransazione, 4 is
        ' Spunta, 6 to 11 are the amounts, 12 to 18 are the ids, 19 is titolobreve, 20 and 21 are
        ' the two city columns and 22 is badge.
        sql = "select IDTransazione,"
        sql = sql & vbCrLf & "  conti.contoreport ,"
        sql = sql & vbCrLf & "  conti.nomeconto ,"
        sql = sql & vbCrLf & "  contatti.NomeSocietà ,"
        ' Casting Spunta to Bit keeps it a boolean column, so the grid shows it as a check box.
        ' DataGrid1_CellMouseClick finds the column by its name, "spunta".
        sql = sql & vbCrLf & " Cast (( " & NomeTabella & ".Spunta) as Bit) As Spunta ,"
        sql = sql & vbCrLf & "  valute.descrizione as Curr,"
        sql = sql & vbCrLf & "  ImportoDepositi  ,"
        sql = sql & vbCrLf & "  ImportoPrelievi  ,"
        sql = sql & vbCrLf & "  EuroDepositi ,"
        sql = sql & vbCrLf & "  EuroPrelievi , "
        sql = sql & vbCrLf & "  DValuta ,"
        sql = sql & vbCrLf & "  AValuta , "
        sql = sql & NomeTabella & ".idgruppo ,"
        sql = sql & NomeTabella & ".IDConto,"
        sql = sql & NomeTabella & ".IDContatto ,"
        sql = sql & NomeTabella & ".IdValuta,"
        sql = sql & NomeTabella & ".IdProgetto ,"
        sql = sql & NomeTabella & ".IdSedeCompetenza,"
        sql = sql & NomeTabella & ".IdSedeamm"
        sql = sql & vbCrLf & ", progetti.titolobreve"
        sql = sql & vbCrLf & ", E.Città as Competenza"
        sql = sql & vbCrLf & ", EE.Città as Field,"
        sql = sql & NomeTabella & ".badge"
        ' Accounts, groups and currencies use inner joins, so a work row with no match in any of
        ' them drops out of the grid. Contacts, projects and sedi use left joins, so missing
        ' values show as empty cells.
        sql = sql & vbCrLf & " from "
        sql = sql & NomeTabella

        sql = sql & vbCrLf & "  inner join conti         on " & NomeTabella & ".idconto = conti.idconto"
        sql = sql & vbCrLf & "  left join contatti       on " & NomeTabella & ".idcontatto = contatti.idcontatto"
        sql = sql & vbCrLf & "  inner join gruppicoge    on " & NomeTabella & ".idgruppo = gruppicoge.idgruppo"
        sql = sql & vbCrLf & "  inner join valute        on " & NomeTabella & ".idValuta = valute.id"
        sql = sql & vbCrLf & "  left join progetti      on " & NomeTabella & ".IdProgetto = progetti.id"
        sql = sql & vbCrLf & "  left join elencosedi E   on " & NomeTabella & ".idsedecompetenza = E.idsede"
        sql = sql & vbCrLf & "  left join elencosedi EE  on " & NomeTabella & ".idsedeamm = EE.idsede"
        sql = sql & vbCrLf & " order by "
        sql = sql & vbCrLf & "  conti.contoreport ,"
        sql = sql & vbCrLf & "  contatti.NomeSocietà ,"
        sql = sql & vbCrLf & " progetti.titolobreve"
        sql = sql & vbCrLf & ", E.Città"
        sql = sql & vbCrLf & ", EE.Città"

        ' Apri_Cs opens the cs connection used by this SqlCommand; it is closed again once the
        ' DataTable is loaded.
        Apri_Cs()
        Dim dt As New DataTable
        Dim DbSource As BindingSource

        Command01 = cs.CreateCommand
        Command01.CommandText = sql
        ' Saved before execution so EsportaInExcel can run exactly this query.
        StringaExportDataGrid1 = Command01.CommandText
        dt.Clear()
        dt.Load(Command01.ExecuteReader)
        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()
        ' A fresh BindingSource over a fresh DataTable on each call, so edits made in the grid are
        ' never written back. Flags change only through SQL updates.
        DbSource = New BindingSource(dt, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = DbSource
        ' Each header cell is wrapped in a DataGridViewAutoFilterColumnHeaderCell, and every
        ' column gets the same small font.
        If DataGrid1.DataSource IsNot Nothing Then
            For Each dc As DataGridViewColumn In DataGrid1.Columns
                dc.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(dc.HeaderCell)
                dc.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid1.RowTemplate.Height = 19
        cs.Close()

        ' The grid is read-only. The Spunta check box is toggled by the CellMouseClick handler
        ' through an UPDATE, not by editing the cell.
        DataGrid1.ReadOnly = True

        ' From here on, any error from an index the grid does not have, or from an empty grid, is
        ' skipped so the remaining formatting still runs.
        On Error Resume Next

        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(i).ReadOnly = True

        Next i

        ' IDTransazione, the identity key of the work table, is hidden.
        DataGrid1.Columns.Item(0).Visible = False

        DataGrid1.Columns.Item(1).Width = 120
        DataGrid1.Columns.Item(2).Width = 350
        DataGrid1.Columns.Item(3).Width = 255
        ' Spunta is shown with the header "Chiudi". Only flagged rows are posted by Command3.
        DataGrid1.Columns.Item(4).HeaderText = "Chiudi"

        DataGrid1.Columns.Item(5).Width = 70

        DataGrid1.Columns.Item(6).Width = 100
        DataGrid1.Columns.Item(7).Width = 100
        DataGrid1.Columns.Item(8).Width = 100
        DataGrid1.Columns.Item(9).Width = 100

        DataGrid1.Columns.Item(6).HeaderText = "Saldo D Val"
        DataGrid1.Columns.Item(7).HeaderText = "Saldo A Val"
        DataGrid1.Columns.Item(8).HeaderText = "Saldo D €"
        DataGrid1.Columns.Item(9).HeaderText = "Saldo A €"

        ' DValuta/AValuta (10 and 11) and all id columns (12 to 18) are hidden. Only names, flags,
        ' amounts and the project, city and badge columns stay visible.
        For i = 10 To 11
            DataGrid1.Columns.Item(i).Visible = False
        Next i

        For i = 12 To 18
            DataGrid1.Columns.Item(i).Visible = False
        Next i

        ' Column 20 is the Competenza city from the E join, relabelled "Sede".
        DataGrid1.Columns.Item(20).HeaderText = "Sede"
        DataGrid1.Columns.Item(20).Width = 270

        DataGrid1.Columns.Item(21).Width = 150
        DataGrid1.Columns.Item(22).Width = 150

        ' Applies number format and right alignment to columns 6 to 11. This includes the hidden
        ' DValuta and AValuta, so they are already formatted if shown again.
        For i = 6 To 11
            DataGrid1.Columns.Item(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid1.Columns.Item(i).Width = 100

            DataGrid1.Columns.Item(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next

        On Error Resume Next

        ' Clears the default selection of the first row, then scrolls back to the row saved before
        ' the rebind.
        DataGrid1.Rows.Item(0).Selected = False
        ' PosDgv1 is set only by the grid click, double-click and key handlers. Until then the
        ' grid stays at the top.
        If IsNt(PosDgv1) = False Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows.Item(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False

            DataGrid1.Rows.Item(0).Selected = False
            DataGrid1.Rows.Item(PosDgv1).Selected = False
        End If
    End Sub

    ''' <summary>
    ''' Writes one closing as two partitadoppia rows sharing transaction number iii. The first row
    ''' is on the original account and carries the euro net Euro on the prelievi side. The second is
    ''' on the account linked to Id_GruppoDiffCambioP with Euro on the depositi side. Example: Euro
    ''' 30 gives europrelievi 30 on the account and eurodepositi 30 on the difference account. Euro
    ''' -30 is moved by the sign checks to eurodepositi 30 and europrelievi 30. rrcd0 must sit on
    ''' the current work row and rrcd4 must be open for adding.
    ''' </summary>
    Private Sub ChiudiSaldi(ByRef C_Progetto As Double, ByRef C_Sede As Double, ByRef C_SedeAmm As Double, ByRef C_Valuta As Double)

        ' Returns without writing when IsNt holds for Euro, importo and DValuta alike.
        If IsNt(Euro) And IsNt(importo) And IsNt(DValuta) Then Exit Sub
        ' Any error is shown in a message box and execution resumes at the next statement. A
        ' failed field assignment does not stop the record from being saved.
        On Error GoTo errore

        ' iii, as set by AggiornaProgressivoPrimaNota, numbers both records written below and is
        ' shown in Nr_Record.
        Call AggiornaProgressivoPrimaNota(iii)
        Nr_Record.Text = iii

        ' Both records are stamped with the global sede, which Command3 resets to 0 after the run.
        Sede_Passaggio = Id_sedeglobale

        ' Inizio keeps the first number of the run, because Command3 resets it to 0 before the
        ' loop. Fine is moved forward on every call.
        If IsNt(Inizio) Then
            Inizio = iii
        End If
        N_Trans1 = iii

        Fine = iii

        ' First record: the original account, contact, group, project and currency of the work
        ' row.
        rrcd4.AddNew()

        rrcd4("dataTransazione").Value = DataReg.Text
        rrcd4("dataFattura").Value = DataReg.Text
        rrcd4("DataReport").Value = DataReg.Text

        ' The description is the user's text plus the account name, cut to 60 characters.
        rrcd4("Description").Value = Strings.Left(Descrizione.Text & " " & CaricaValore("conti", "nomeconto", "idconto", rrcd0("idconto").Value), 60)

        rrcd4("Ref_Nr").Value = ""

        rrcd4("idContatto").Value = rrcd0("idContatto").Value
        rrcd4("idconto").Value = rrcd0("idconto").Value
        rrcd4("idGruppo").Value = rrcd0("idGruppo").Value

        rrcd4("idprogetto").Value = Progetto_Collegato(rrcd4("idconto").Value)

        rrcd4("IdProgetto").Value = rrcd0("IdProgetto").Value

        rrcd4("IdSedeCompetenza").Value = rrcd0("IdSedeCompetenza").Value
        rrcd4("IdSedeAmm").Value = rrcd0("IdSedeCompetenza").Value
        rrcd4("IdValuta").Value = rrcd0("IdValuta").Value


        ' All amount columns are zeroed first, so only Euro and DValuta carry values. The currency
        ' amount of the closing is zero, matching the selection in CaricaChiusure.
        rrcd4("importoprelievi").Value = 0
        rrcd4("europrelievi").Value = 0

        rrcd4("importodepositi").Value = 0
        rrcd4("eurodepositi").Value = 0

        rrcd4("importodepositi").Value = 0
        rrcd4("importoprelievi").Value = 0
        rrcd4("eurodepositi").Value = 0
        ' Euro goes on the prelievi side here and DValuta on the AValuta side. This reverses the
        ' euro balance the account had.
        rrcd4("europrelievi").Value = Euro
        rrcd4("DValuta").Value = 0
        rrcd4("AValuta").Value = 0

        ' The checks below move any negative value to the opposite column as a positive one. Each
        ' pair therefore ends with at most one non-zero, non-negative side.
        rrcd4("AValuta").Value = DValuta

        ' Example: AValuta -12 becomes DValuta 12 and AValuta 0. The later DValuta check then sees
        ' a positive value and leaves it.
        If rrcd4("importodepositi").Value < 0 Then
            rrcd4("importoprelievi").Value = rrcd4("importodepositi").Value * -1
            rrcd4("importodepositi").Value = 0
        End If
        If rrcd4("AValuta").Value < 0 Then
            rrcd4("DValuta").Value = rrcd4("AValuta").Value * -1
            rrcd4("AValuta").Value = 0
        End If
        If rrcd4("DValuta").Value < 0 Then
            rrcd4("AValuta").Value = rrcd4("DValuta").Value * -1
            rrcd4("DValuta").Value = 0
        End If
        If rrcd4("importoprelievi").Value < 0 Then
            rrcd4("importodepositi").Value = rrcd4("importoprelievi").Value * -1
            rrcd4("importoprelievi").Value = 0
        End If
        If rrcd4("eurodepositi").Value < 0 Then
            rrcd4("europrelievi").Value = rrcd4("eurodepositi").Value * -1
            rrcd4("eurodepositi").Value = 0
        End If
        If rrcd4("europrelievi").Value < 0 Then
            rrcd4("eurodepositi").Value = rrcd4("europrelievi").Value * -1
            rrcd4("europrelievi").Value = 0
        End If

        rrcd4("Definito").Value = True

        rrcd4("idsede").Value = Sede_Passaggio
        rrcd4("numerotransazione").Value = iii
        On Error Resume Next
        ' For rows with IdValuta 1001, the currency amounts are copied from the euro amounts. This
        ' runs after the sign checks, so they copy the final sides.
        If rrcd4("IdValuta").Value = 1001 Then
            rrcd4("importodepositi").Value = rrcd4("eurodepositi").Value
            rrcd4("importoprelievi").Value = rrcd4("europrelievi").Value
        End If

        With rrcd4

            ' The report columns are zero and TassoCambio is 1. IsoValuta comes from the report
            ' currency of the project.
            .Fields("Darerendiconto").Value = 0
            .Fields("AvereRendiconto").Value = 0

            ' F_ValutaReport gives the report currency of the project, and F_ValutaIso turns it
            ' into the ISO code stored on the row.
            .Fields("IsoValuta").Value = F_ValutaIso(F_ValutaReport(.Fields("IdProgetto").Value))
            .Fields("TassoCambio").Value = 1

        End With
        ' Cn_rcd1Update saves the row before AddNew starts the second record on the same
        ' recordset.
        Cn_rcd1Update(rrcd4)

        ' Second record: the exchange-difference account. It has the same dates, description,
        ' project and currency, and mirrors the first record's amounts.
        rrcd4.AddNew()


        rrcd4("dataTransazione").Value = DataReg.Text
        rrcd4("dataFattura").Value = DataReg.Text
        rrcd4("DataReport").Value = DataReg.Text

        rrcd4("Description").Value = Strings.Left(Descrizione.Text & " " & CaricaValore("conti", "nomeconto", "idconto", rrcd0("idconto").Value), 60)

        rrcd4("Ref_Nr").Value = ""

        ' The contact is cleared, and the account is the one Conto_Collegato links to the
        ' Id_GruppoDiffCambioP group.
        rrcd4("idContatto").Value = 0
        rrcd4("idGruppo").Value = Funzioni_leggi_conto_fornitori.Id_GruppoDiffCambioP
        rrcd4("IdConto").Value = Conto_Collegato(rrcd4("idGruppo").Value)

        rrcd4("idprogetto").Value = Progetto_Collegato(rrcd4("idconto").Value)

        rrcd4("IdProgetto").Value = rrcd0("IdProgetto").Value
        rrcd4("IdSedeCompetenza").Value = rrcd0("IdSedeCompetenza").Value
        rrcd4("IdSedeAmm").Value = rrcd0("IdSedeCompetenza").Value
        rrcd4("IdValuta").Value = rrcd0("IdValuta").Value

        rrcd4("importoprelievi").Value = 0
        rrcd4("europrelievi").Value = 0

        rrcd4("importodepositi").Value = 0
        rrcd4("eurodepositi").Value = 0

        rrcd4("importodepositi").Value = 0
        rrcd4("importoprelievi").Value = 0
        ' The opposite sides of the first record: Euro on depositi and DValuta on DValuta. This
        ' keeps the two-line transaction balanced.
        rrcd4("eurodepositi").Value = Euro
        rrcd4("europrelievi").Value = 0
        rrcd4("DValuta").Value = DValuta
        rrcd4("AValuta").Value = 0

        ' Same sign checks as for the first record, so a negative Euro lands on europrelievi here.
        If rrcd4("importodepositi").Value < 0 Then
            rrcd4("importoprelievi").Value = rrcd4("importodepositi").Value * -1
            rrcd4("importodepositi").Value = 0
        End If
        If rrcd4("AValuta").Value < 0 Then
            rrcd4("DValuta").Value = rrcd4("AValuta").Value * -1
            rrcd4("AValuta").Value = 0
        End If
        If rrcd4("DValuta").Value < 0 Then
            rrcd4("AValuta").Value = rrcd4("DValuta").Value * -1
            rrcd4("DValuta").Value = 0
        End If
        If rrcd4("importoprelievi").Value < 0 Then
            rrcd4("importodepositi").Value = rrcd4("importoprelievi").Value * -1
            rrcd4("importoprelievi").Value = 0
        End If
        If rrcd4("eurodepositi").Value < 0 Then
            rrcd4("europrelievi").Value = rrcd4("eurodepositi").Value * -1
            rrcd4("eurodepositi").Value = 0
        End If
        If rrcd4("europrelievi").Value < 0 Then
            rrcd4("eurodepositi").Value = rrcd4("europrelievi").Value * -1
            rrcd4("europrelievi").Value = 0
        End If

        rrcd4("Definito").Value = True

        rrcd4("idsede").Value = Sede_Passaggio
        rrcd4("numerotransazione").Value = iii
        On Error Resume Next
        If rrcd4("IdValuta").Value = 1001 Then
            rrcd4("importodepositi").Value = rrcd4("eurodepositi").Value
            rrcd4("importoprelievi").Value = rrcd4("europrelievi").Value
        End If

        With rrcd4

            .Fields("Darerendiconto").Value = 0
            .Fields("AvereRendiconto").Value = 0

            .Fields("IsoValuta").Value = F_ValutaIso(F_ValutaReport(.Fields("IdProgetto").Value))
            .Fields("TassoCambio").Value = 1

        End With
        ' Saves the second record. Both records now share numerotransazione iii.
        Cn_rcd1Update(rrcd4)


        Exit Sub
' Reports the error and resumes at the next statement.
errore:
        MsgBox(Err.Description)
        Resume Next

    End Sub

    ''' <summary>
    ''' Resets the project filter and row counter after a posting run. It does nothing while the
    ''' global Errore flag is set.
    ''' </summary>
    Private Sub Prepara_inserimento()
        If Errore Then Exit Sub
        C_Progetto = 0
        DcProgettoL.Text = "Seleziona"
        N_riga = 0

    End Sub

    ''' <summary>
    ''' Check1 and Check3 change how CaricaChiusure groups the balances, so the work table is
    ''' rebuilt, totalled and rebound.
    ''' </summary>
    Private Sub Check1_Click(eventSender As Object, eventArgs As EventArgs) Handles Check1.Click
        CaricaChiusure()
        CalcolaTotali()
        Ridimensiona()
    End Sub
    Private Sub Check3_Click(eventSender As Object, eventArgs As EventArgs) Handles Check3.Click
        CaricaChiusure()
        CalcolaTotali()
        Ridimensiona()
    End Sub

    ''' <summary>
    ''' Opens MovimentiFiltri_Pd for the contact saved by the last double-click, passing it through
    ''' the global Id_Fornitore, and hides this form.
    ''' </summary>
    Private Sub Command24_Click(eventSender As Object, eventArgs As EventArgs) Handles Command24.Click

        If IsNt(C_Contatto) Then Exit Sub
        Id_Fornitore = C_Contatto
        TreatForms.LoadForm("MovimentiFiltri_Pd", True)
        Hide()

    End Sub

    ''' <summary>
    ''' Posts every flagged work row. It first validates the description and both dates, then checks
    ''' the registration date for each flagged row, then calls ChiudiSaldi row by row. Each work row
    ''' is deleted as soon as it has been posted, so a repeated click does not post it again.
    ''' </summary>
    Private Sub Command3_Click(eventSender As Object, eventArgs As EventArgs) Handles Command3.Click


        ' Every validation failure sets the global Errore flag, which makes Prepara_inserimento do
        ' nothing until the flag is cleared elsewhere.
        If IsNt(Descrizione.Text) Then Errore = True : Descrizione.Focus() : Exit Sub
        If IsNt(Data.Text) Or Not IsDate(Data.Text) Then Errore = True : MsgBox(S_WrongDate) : Data.Focus() : Exit Sub
        If IsNt(DataReg.Text) Or Not IsDate(DataReg.Text) Then Errore = True : MsgBox(S_WrongDate) : Data.Focus() : Exit Sub

        If IsNt(Data.Text) Or Not IsDate(Data.Text) Then Errore = True : MsgBox(S_WrongDate) : Data.Focus() : Exit Sub

        If IsNt(DataReg.Text) Then Errore = True : MsgBox(S_WrongDate) : Data.Focus() : Exit Sub
        If Not IsDate(DataReg.Text) Then Errore = True : MsgBox(S_WrongDate) : Data.Focus() : Exit Sub

        ' Ridimensiona also refreshes NomeTabella before the work table is queried below.
        On Error Resume Next
        Ridimensiona()
        ' ControllaDate decides whether the registration date may be used. If it fails, nothing is
        ' posted.
        If Not ControllaDate(CDate(DataReg.Text)) Then MsgBox(S_WrongDate) : DataReg.Focus() : Exit Sub

        ' First pass over the flagged rows: it only checks the date and does not post anything.
        sql = "select * from " & NomeTabella & " where not spunta = 0"
        rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        Do While Not rrcd0.EOF
            If rrcd0("Spunta").Value = -1 And Not ControllaDate(CDate(DataReg.Text)) Then
                MsgBox(S_WrongDate & " " & rrcd0("titolobreve").Value)
                DataReg.Focus() : Exit Sub
            End If
            rrcd0.MoveNext()
        Loop
        rrcd0.Close()


        ' Inizio is reset so ChiudiSaldi records the first transaction number of this run.
        Inizio = 0
        ProgressBar1.Visible = True
        ' Second pass: a keyset cursor with pessimistic locking, so each row can be deleted right
        ' after it is posted.
        sql = "select * from " & NomeTabella & " where not spunta = 0"
        rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' With no flagged rows it closes the recordsets and resets the form without posting.
        If rrcd0.EOF Then
            Close_rrcd()
            Prepara_inserimento()
            Exit Sub
        End If

        ' MoveLast makes RecordCount reliable before the bar step is computed. Example: with
        ' Maximum 100 and 8 rows the step is 12.5.
        rrcd0.MoveLast()
        PassiBarra = ProgressBar1.Maximum / rrcd0.RecordCount
        PosizioneBarra = 0
        rrcd0.MoveFirst()
        ' idtransazione = 0 opens partitadoppia with no rows, giving an updatable recordset that
        ' ChiudiSaldi can use for AddNew.
        Tbloutput1 = "select * from partitadoppia where idtransazione =0"
        rrcd4.Open(Tbloutput1, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)


        Do While Not rrcd0.EOF
            On Error GoTo errore

            C_Valuta = rrcd0("IdValuta").Value
            C_Progetto = rrcd0("IdProgetto").Value
            C_Amm = rrcd0("IdSedeCompetenza").Value

            C_Comp = rrcd0("IdSedeCompetenza").Value

            importo = 0
            ' Euro is the euro net of the work row. Example: eurodepositi 0 and europrelievi 30
            ' give -30, which ChiudiSaldi posts as a 30 deposit on the account.
            Euro = rrcd0("eurodepositi").Value - rrcd0("europrelievi").Value

            ' DValuta is the D minus A net of the row. It stays 0 unless IsNt is false for both
            ' columns.
            DValuta = 0
            If Not IsNt(rrcd0("DValuta").Value) And Not IsNt(rrcd0("AValuta").Value) Then
                DValuta = rrcd0("DValuta").Value - rrcd0("AValuta").Value
            End If
            ' ChiudiSaldi reads the current row of rrcd0 and the fields Euro and DValuta. It must
            ' run before the row is deleted below.
            ChiudiSaldi(C_Progetto, C_Comp, C_Amm, C_Valuta)


            ' The bar wraps to zero when the next step would reach the maximum. Example: at 87.5
            ' with step 12.5 the sum is 100, so the position resets to 0.
            If PosizioneBarra + PassiBarra < ProgressBar1.Maximum Then
                PosizioneBarra = PosizioneBarra + PassiBarra
            Else
                PosizioneBarra = 0
            End If
            ProgressBar1.Value = PosizioneBarra
            ' Removes the posted row from the work table. The rows that remain are exactly those
            ' not yet closed.
            rrcd0.Delete(AffectEnum.adAffectCurrent)

            rrcd0.MoveNext()
        Loop
        Close_rrcd()


        ' Shows the range of transaction numbers written, from Inizio to Fine.
        MsgBox(S_InfoRegTra() & Inizio & S_InfoAnd() & Fine)
        Sede_Passaggio = 0
        ProgressBar1.Visible = False

        Prepara_inserimento()

        Ridimensiona()

        Exit Sub
errore:
        MsgBox(Err.Description)
        Resume Next

    End Sub


    ''' <summary>
    ''' Clears the project and contact filters and rebinds the grid. The work table is not rebuilt,
    ''' so its contents stay as they are until the next reload.
    ''' </summary>
    Private Sub Command9_Click(eventSender As Object, eventArgs As EventArgs) Handles Command9.Click
        C_Progetto = 0
        C_Contatto = 0
        Ridimensiona()
    End Sub
    ''' <summary>
    ''' Saves the scroll position and the contact of the double-clicked row. Command24 opens the
    ''' movements for that contact.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(sender As Object, e As EventArgs) Handles DataGrid1.DoubleClick
        On Error Resume Next

        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = 0
        PosDgv1 = DataGrid1.CurrentRow.Index
        C_Contatto = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells.Item("idContatto").Value
    End Sub
    ''' <summary>
    ''' Requires a selection and both dates. It then sets the project filter and rebuilds the work
    ''' table for it.
    ''' </summary>
    Private Sub DcProgettoL_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DcProgettoL.SelectionChangeCommitted
        If DcProgettoL.SelectedValue Is Nothing Then
            Exit Sub
        ElseIf IsNt(Data.Text) Then
            Data.Focus() : Exit Sub
        ElseIf IsNt(DataReg.Text) Then
            DataReg.Focus() : Exit Sub
        End If

        Cursor = System.Windows.Forms.Cursors.Default

        C_Progetto = DcProgettoL.SelectedValue
        DcProgettoL.Text = DcProgettoL.SelectedItem.ToString
        CaricaChiusure()
        CalcolaTotali()
        Ridimensiona()
    End Sub

    ''' <summary>
    ''' Entering the combo clears the project filter. The combo shows whatever CaricaValore returns
    ''' for project 0, selected so typing replaces it.
    ''' </summary>
    Private Sub DcProgettoL_Enter(eventSender As Object, eventArgs As EventArgs) Handles DcProgettoL.Enter
        C_Progetto = 0
        DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
        DcProgettoL.Select(0, Len(DcProgettoL.Text))
    End Sub

    ''' <summary>
    ''' Resets the shared transaction, sede and row globals before closing. FormClosed then closes
    ''' MovimentiFiltri_Pd as well.
    ''' </summary>
    Private Sub Command4_Click(eventSender As Object, eventArgs As EventArgs) Handles Command4.Click

        N_transizione = 0
        Sede_Passaggio = 0
        N_riga = 0

        Close()

    End Sub

    ''' <summary>
    ''' Copies the visible grid to the ExpForm sheet of a temporary workbook through the clipboard,
    ''' fits rows and columns, and saves it.
    ''' </summary>
    Private Sub Command8_Click(eventSender As Object, eventArgs As EventArgs) Handles Command8.Click
        Dim Uscita As String


        If DataGrid1 Is Nothing Then Exit Sub

        ' The target path is inside the temp folder. GetExcel sets up MyXl, and FocusSheet selects
        ' the sheet that xlSheet refers to below.
        Uscita = NomeFolderTemp & "\ExpForm.xlsx"

        GetExcel(Uscita)

        MyXl.Application.Visible = True

        FocusSheet("ExpForm")

        ' GetClipboardContent returns the selected cells with their header text, so everything is
        ' selected first.
        DataGrid1.SelectAll()

        Clipboard.SetDataObject(DataGrid1.GetClipboardContent)

        xlSheet.Range("A1").Activate()
        xlSheet.Paste()

        xlSheet.Cells.Select()
        xlSheet.Cells.RowHeight = 14.4


        xlSheet.Cells.EntireColumn.AutoFit()

        xlSheet.Cells.EntireRow.AutoFit()

        ' Column A of the pasted block is removed and the remaining columns shift left.
        xlSheet.Columns("A:A").Select()

        MyXl.Selection.Delete(Shift:=Excel.XlDirection.xlToLeft)

        SalvaXls(Name)


    End Sub

    ''' <summary>
    ''' An empty Data defaults to December 31 of the year after the year of F_DataBilancio, and the
    ''' text is selected for overtyping.
    ''' </summary>
    Private Sub Data_Enter(eventSender As Object, eventArgs As EventArgs) Handles Data.Enter
        Cursor = System.Windows.Forms.Cursors.Default
        If IsNt(Data.Text) Then Data.Text = DateSerial(Year(F_DataBilancio()) + 1, 12, 31)
        With Data
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' On Enter, normalises the typed cut-off date, copies it to DataReg and rebuilds the work
    ''' table. A date on or before F_DataBilancio is replaced by the default date instead.
    ''' </summary>
    Private Sub Data_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Data.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then

            If Not IsNt(Data.Text) Then
                Val_Data = Data.Text
                ' Formatta_data rewrites Val_Data and sets valida. If valida is false, the text is
                ' selected for correction.
                Formatta_data(Val_Data, valida)
                If valida = False Then
                    Data.SelectionStart = 0
                    Data.SelectionLength = Len(Data.Text)
                    Data.Focus() : Exit Sub
                Else
                    Data.Text = Val_Data
                    DataReg.Text = Val_Data

                    ' The balances start from F_DataBilancio, so only later cut-off dates lead to
                    ' a reload.
                    If CDate(Data.Text) <= F_DataBilancio() Then
                        Data.Text = DateSerial(Year(F_DataBilancio()) + 1, 12, 31)
                    Else
                        CaricaChiusure()
                        CalcolaTotali()
                        Ridimensiona()
                        DataReg.Focus()
                    End If


                End If

            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Sets the contact filter from the combo and rebuilds the work table. The filter only applies
    ''' when Check3 is checked, as CaricaChiusure shows.
    ''' </summary>
    Private Sub DataCombo2_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DataCombo2.SelectionChangeCommitted
        If DataCombo2.SelectedValue Is Nothing Then Exit Sub


        On Error Resume Next

        C_Contatto = DataCombo2.SelectedValue

        DataCombo2.Text = DataCombo2.SelectedItem.ToString


        CaricaChiusure()
        CalcolaTotali()
        Ridimensiona()
        Data.Focus()


    End Sub
    Private Sub DataCombo2_Enter(eventSender As Object, eventArgs As EventArgs) Handles DataCombo2.Enter
        With DataCombo2
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' Enter rebuilds with the current contact filter, but only when IsNt is false for C_Contatto.
    ''' </summary>
    Private Sub DataCombo2_KeyPress(eventSender As Object, e As KeyPressEventArgs) Handles DataCombo2.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If Not IsNt(C_Contatto) Then
                CaricaChiusure()
                CalcolaTotali()
                Ridimensiona()
                Data.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clicking the Spunta column sets the flag through SQL on the work table and rebinds, because
    ''' the grid itself is read-only.
    ''' </summary>
    Private Sub DataGrid1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGrid1.CellMouseClick
        On Error Resume Next

        If DataGrid1 Is Nothing Then Exit Sub

        If IsNt(DataGrid1.Rows.Count) Then Exit Sub

        Dim Valore As Integer
        Dim Campo As String

        Campo = DataGrid1.Columns.Item(e.ColumnIndex).Name

        ' Clicks on any other column, or on the header row (RowIndex below 0), are ignored.
        If LCase(Campo) <> "spunta" Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub
        ' ControllaCheckCell gives the value written to spunta for the clicked check box column.
        Valore = ControllaCheckCell(DataGrid1, e.ColumnIndex)

        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        ' The update matches every work row with the same idcontatto, not only the clicked row.
        ' When Check3 is unchecked, CaricaChiusure writes contact 0 on every row, so one click
        ' sets the flag of all rows.
        sql = "update " & NomeTabella & " set spunta = " & Valore & vbCrLf
        sql = sql & "  where idcontatto = " & DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells.Item("idContatto").Value

        EseguiSqlComm(sql)
        On Error Resume Next

        Ridimensiona()

    End Sub
    ''' <summary>
    ''' Key shortcuts on the grid. Ctrl+X clears all flags. Ctrl+Z flags only contacts that appear
    ''' on more than one row. F12 resets the row template height. The scroll position is saved first
    ''' so the rebind can restore it.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub

        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index


        ' Ctrl+C leaves at once, so the grid's own copy to the clipboard is not followed by a
        ' rebind.
        If eventArgs.KeyCode = Keys.C And eventArgs.Control Then Exit Sub
        If eventArgs.KeyCode = Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
            Exit Sub
        End If

        On Error Resume Next

        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = 0
        PosDgv1 = DataGrid1.CurrentRow.Index
        ' After a Yes answer, clears every flag, refreshes the total and rebinds.
        If eventArgs.Control And eventArgs.KeyCode = Keys.X Then
            If MsgBox(S_Ask_UnFlagtAll, vbQuestion + vbYesNo) = vbNo Then Exit Sub


            sql = "update " & NomeTabella & " set spunta = 0 "

            EseguiSqlComm(sql)

            CalcolaTotali()
            Ridimensiona()

        End If
        If eventArgs.Control And eventArgs.KeyCode = Keys.Z Then

            If MsgBox(S_Ask_FlagAll, vbQuestion + vbYesNo) = vbNo Then Exit Sub


            ' All flags are cleared first, so only the rows chosen by the next statement stay
            ' flagged.
            sql = "update " & NomeTabella & " set spunta = 0 "

            EseguiSqlComm(sql)
            ' The EXISTS subquery groups the rows of the same contact and succeeds when there are
            ' more than one. Example: a contact with two rows gets both flagged, and a contact
            ' with one row stays unflagged.
            sql = "update " & NomeTabella & " set spunta = 1 "
            sql = sql & vbCrLf & " where exists ("
            sql = sql & vbCrLf & " Select Count(idcontatto) as Conta from " & NomeTabella & " P "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " P.idcontatto =" & NomeTabella & ".idcontatto "
            sql = sql & vbCrLf & " group by idcontatto"
            sql = sql & vbCrLf & " having Count(idcontatto)> 1 "
            sql = sql & vbCrLf & " ) "


            EseguiSqlComm(sql)

            Ridimensiona()
            CalcolaTotali()
        End If

    End Sub

    ''' <summary>
    ''' DataReg can only be filled after Data, and it defaults to the cut-off date.
    ''' </summary>
    Private Sub Datareg_Enter(eventSender As Object, eventArgs As EventArgs) Handles DataReg.Enter
        If IsNt(Data.Text) Then Data.Focus() : Exit Sub

        If IsNt(DataReg.Text) Then DataReg.Text = Data.Text

        With DataReg
            .Select(0, Len(.Text))
        End With

    End Sub
    ''' <summary>
    ''' On Enter, normalises the registration date and checks it with ControllaDate before moving
    ''' focus to the posting button Command3.
    ''' </summary>
    Private Sub Datareg_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles DataReg.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If Not IsNt(DataReg.Text) Then
                Val_Data = DataReg.Text
                Formatta_data(Val_Data, valida)
                If valida = False Then
                    DataReg.SelectionStart = 0
                    DataReg.SelectionLength = Len(DataReg.Text)
                    DataReg.Focus() : Exit Sub
                Else
                    DataReg.Text = Val_Data
                    ' A date rejected by ControllaDate keeps focus on DataReg, so Command3 is not
                    ' reached by this path.
                    If Not ControllaDate(CDate(DataReg.Text)) Then MsgBox(S_WrongDate) : DataReg.Focus() : Exit Sub

                End If
                Command3.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Enter (13) or Tab (9) moves through the missing inputs in order: contact, then cut-off date.
    ''' If DataReg has text, it is validated as in Datareg_KeyPress.
    ''' </summary>
    Private Sub DcProgettoL_KeyPress(eventSender As Object, e As KeyPressEventArgs) Handles DcProgettoL.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            If IsNt(C_Contatto) Then
                DataCombo2.Focus()
                Exit Sub
            ElseIf IsNt(Data.Text) Then
                Data.Focus()
                Exit Sub
            ElseIf Not IsNt(DataReg.Text) Then


                Val_Data = DataReg.Text
                Formatta_data(Val_Data, valida)
                If valida = False Then
                    DataReg.SelectionStart = 0
                    DataReg.SelectionLength = Len(DataReg.Text)
                    DataReg.Focus() : Exit Sub
                Else
                    DataReg.Text = Val_Data
                    If Not ControllaDate(CDate(DataReg.Text)) Then MsgBox(S_WrongDate) : DataReg.Focus() : Exit Sub

                End If
                Command3.Focus()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Delete without Shift removes the project filter and rebuilds the work table.
    ''' </summary>
    Private Sub DcProgettoL_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles DcProgettoL.KeyUp
        If eventArgs.KeyCode = Keys.Delete And eventArgs.Shift = False Then
            C_Progetto = 0
            CaricaChiusure()
            CalcolaTotali()
            Ridimensiona()

        End If
    End Sub
    ''' <summary>
    ''' Enter or Tab in the description moves focus to the posting button.
    ''' </summary>
    Private Sub Descrizione_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Descrizione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            Command3.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Fills both combos and recreates the per-PC work table. It then checks that the two
    ''' transitory groups are configured, and binds the still-empty grid.
    ''' </summary>
    Private Sub ChiusuraDiffCambi_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
        C_Progetto = 0
        C_Contatto = 0

        ' The project combo lists all projects ordered by short title.
        CaricaCB(DcProgettoL, "SELECT ID, titolobreve From progetti ORDER BY Titolobreve", "Titolobreve", "ID")

        On Error Resume Next


        ' The contact combo lists only contacts that have at least one partitadoppia row. GROUP BY
        ' removes contacts that have several rows.
        sql = "SELECT     P.IdContatto, Nomesocietà AS nomeconto"
        sql = sql & vbCrLf & " FROM        contatti AS P"
        sql = sql & vbCrLf & " inner join partitadoppia PP on PP.idcontatto = p.idcontatto "

        sql = sql & vbCrLf & " GROUP BY P.IdContatto, Nomesocietà"

        sql = sql & vbCrLf & " order by  Nomesocietà "

        CaricaCB(DataCombo2, sql, "nomeconto", "idcontatto")


        On Error Resume Next

        On Error Resume Next

        ' The table is dropped and created again on each load, so leftovers from an earlier
        ' session on this PC are discarded.
        NomeTabella = "ChiusuraAutoOng" & NomePc

        ' The drop runs under Resume Next, so a missing table does not stop the load.
        sql = "drop TABLE [" & NomeTabella & "] "

        EseguiSqlComm(sql)

        ' The columns match what CaricaChiusure writes and Ridimensiona reads. IDTransazione is an
        ' identity key, and Spunta is a non-null bit with default 0.
        sql = "CREATE TABLE [" & NomeTabella & "] ("
        sql = sql & vbCrLf & "  [IDTransazione] [int] IDENTITY (1, 1) NOT NULL ,"
        sql = sql & vbCrLf & "  [idgruppo] [int] NULL ,"
        sql = sql & vbCrLf & "  [IDConto] [int] NULL ,"
        sql = sql & vbCrLf & "  [IDContatto] [int] NULL ,"
        sql = sql & vbCrLf & "  [IdValuta] [int] NULL ,"
        sql = sql & vbCrLf & "  [ImportoDepositi] [money] NULL ,"
        sql = sql & vbCrLf & "  [ImportoPrelievi] [money] NULL ,"
        sql = sql & vbCrLf & "  [EuroDepositi] [money] NULL ,"
        sql = sql & vbCrLf & "  [EuroPrelievi] [money] NULL ,"
        sql = sql & vbCrLf & "  [DValuta] [money] NULL ,"
        sql = sql & vbCrLf & "  [AValuta] [money] NULL ,"
        sql = sql & vbCrLf & "  [IdProgetto] [int] NULL ,"
        sql = sql & vbCrLf & "  [Spunta] [Bit] not NULL default '0' ,"
        sql = sql & vbCrLf & "  [IdSedeAmm] [int] NULL,"
        sql = sql & vbCrLf & "  [IdSedeCompetenza] [int] NULL,"
        sql = sql & vbCrLf & "  [Badge] nvarchar(20) NULL"

        sql = sql & vbCrLf & ") "
        ' Creation errors are shown to the user instead of being skipped.
        On Error GoTo Errore
        EseguiSqlComm(sql)

        On Error Resume Next

        ComboLingua.Visible = False
        ComboLingua.Text = ModuleTraduzioni.Id_LinguaClient

        ' Same default cut-off date as Data_Enter: December 31 of the year after F_DataBilancio.
        If IsNt(Data.Text) Then Data.Text = DateSerial(Year(F_DataBilancio()) + 1, 12, 31)

        ' If IsNt holds for either transitory group, the form shows a warning and closes. The
        ' economic group is checked first.
        If IsNt(F_IdGruppoTransitorioE) Then
            MsgBox(S_WarnTransitorioEco)
            Close()
            Exit Sub
        ElseIf IsNt(F_IdGruppoTransitorio) Then
            MsgBox(S_WarnTransitorioPatr)
            Close()
            Exit Sub

        End If
        ' The table is empty here, so the grid shows no rows and the total is 0.
        Ridimensiona()
        CalcolaTotali()
        Data.Focus()

        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Keeps the grid and the title label as wide as the form. The grid height leaves room for
    ''' Frame1 below it.
    ''' </summary>
    Private Sub ChiusuraDiffCambi_Resize(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Resize

        On Error Resume Next

        DataGrid1.Width = Me.Width - 29

        Label21.Width = Me.Width
        Label21.SetBounds(0, 0, Me.Width, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)

        DataGrid1.Height = Me.Height - DataGrid1.Top - Frame1.Height - 42

    End Sub
    ''' <summary>
    ''' Closes the movements form that Command24 may have opened, then calls Back_Form.
    ''' </summary>
    Private Sub ChiusuraDiffCambi_FormClosed(eventSender As Object, eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed
        On Error Resume Next

        MovimentiFiltri_Pd.Close()

        Back_Form()
    End Sub
    ''' <summary>
    ''' Puts the euro net of the flagged work rows into saldoProgetti. It shows 0 when there are no
    ''' flagged rows or the sum is NULL.
    ''' </summary>
    Private Sub CalcolaTotali()
        With rrcd0


            sql = " SELECT"

            sql = sql & vbCrLf & " SUM(ImportoDepositi - ImportoPrelievi) AS [SaldoValuta], "
            sql = sql & vbCrLf & " SUM(EuroDepositi - EuroPrelievi) AS [SaldoEuro]"


            ' Only flagged rows count, so the total follows the check boxes after each flag change
            ' and rebind.
            sql = sql & vbCrLf & " from " & NomeTabella & " where not spunta = 0"

            saldoProgetti.Text = FormatNumber(0, 2)


            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

            ' SUM over no rows gives one row with NULL, which is why the DBNull check comes before
            ' formatting.
            If Not .EOF AndAlso Not IsDBNull(.Fields("saldoeuro").Value) Then

                saldoProgetti.Text = FormatNumber(.Fields("saldoeuro").Value, 2)
            Else
                saldoProgetti.Text = FormatNumber(0, 2)
            End If

            .Close()

        End With

    End Sub
    ''' <summary>
    ''' Rebuilds the work table after the user confirms. It sums partitadoppia from F_DataBilancio
    ''' to the cut-off date by group, account and currency, keeps groups whose currency net is zero
    ''' and whose euro net is not, and inserts each one. It then sets the flags and deletes rows
    ''' that cannot be closed.
    ''' </summary>
    Private Sub CaricaChiusure()

        If IsNt(Data.Text) Then Exit Sub

        ' A No answer leaves the work table as it was.
        If MsgBox(S_Ricalcolo(), vbYesNo + vbQuestion) = vbNo Then Exit Sub

        sql = " SELECT"
        sql = sql & vbCrLf & " P.IDgruppo "
        sql = sql & vbCrLf & " ,P.IDConto "
        sql = sql & vbCrLf & " ,P.IDValuta "

        ' Check3 chooses the grouping. Checked, rows are grouped per contact with an empty badge.
        ' Unchecked, they are grouped per badge with contact 0.
        If Check3.CheckState <> CheckState.Checked Then
            sql = sql & vbCrLf & " ,P.Badge "
            sql = sql & vbCrLf & " ,0 as IDContatto "
        Else
            sql = sql & vbCrLf & " , '' as Badge "
            sql = sql & vbCrLf & " , P.IDContatto "


        End If
        ' With Check1 checked, balances are also split by sede competenza and project. Otherwise
        ' every row gets the constants 1 and 101.
        If Check1.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & " ,P.IDsedecompetenza "
            sql = sql & vbCrLf & " ,P.IdProgetto "
        Else
            sql = sql & vbCrLf & " , 1 as IDsedecompetenza "
            sql = sql & vbCrLf & " , 101 as IdProgetto "

        End If


        ' Example: currency 1000 in and 1000 out, euro 900 in and 930 out. SaldoValuta is 0 and
        ' SaldoEuro is -30, so the group passes the HAVING filter below.
        sql = sql & vbCrLf & " ,SUM(P.ImportoDepositi - P.ImportoPrelievi) AS [SaldoValuta] "
        sql = sql & vbCrLf & " ,SUM(P.EuroDepositi - P.EuroPrelievi)AS [SaldoEuro] "
        sql = sql & vbCrLf & " ,SUM(P.DValuta - P.AValuta)AS [DValuta]"

        sql = sql & vbCrLf & " from partitadoppia P "
        sql = sql & vbCrLf & " INNER JOIN CONTI C ON C.idconto = P.idconto  "

        sql = sql & vbCrLf & " where "

        ' The range starts from the string MinoreStringaData builds from F_DataBilancio and ends
        ' at the cut-off date in Data.
        sql = sql & vbCrLf & " datatransazione between " & MinoreStringaData(F_DataBilancio())
        sql = sql & vbCrLf & " and " & StringaData(CDate(Data.Text))

        If Not IsNt(C_Progetto) Then
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " IdProgetto = "
            sql = sql & C_Progetto
        End If

        ' Checked: only rows that have a contact, optionally a single contact. Unchecked: only
        ' accounts with IdMacro from 2 to 3 and rows without a contact.
        If Check3.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & " and idcontatto > 0 and not  idcontatto is null"
            If Not IsNt(C_Contatto) Then
                sql = sql & vbCrLf & " and "
                sql = sql & vbCrLf & " ( P.idcontatto =" & C_Contatto
                sql = sql & vbCrLf & " ) "
            End If
        Else
            ' Without a contact grouping, the selection is limited to accounts whose macro group
            ' is between 2 and 3.
            sql = sql & vbCrLf & " and C.IdMacro between 2 and 3"
            sql = sql & vbCrLf & " and (not p.idcontatto > 0 or  p.idcontatto is null) "

        End If
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & " P.IDgruppo "
        sql = sql & vbCrLf & " ,P.IDConto "
        sql = sql & vbCrLf & " ,P.IDValuta "

        If Check3.CheckState <> CheckState.Checked Then
            sql = sql & vbCrLf & " ,P.Badge "
        Else
            sql = sql & vbCrLf & " ,P.IDContatto "
        End If
        If Check1.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & " ,P.IDsedecompetenza "
            sql = sql & vbCrLf & " ,P.IdProgetto "
        End If

        ' Keeps only groups where the currency net is exactly zero and the euro net is not. These
        ' are the differences this form closes.
        sql = sql & vbCrLf & " having "
        sql = sql & vbCrLf & " (SUM(P.ImportoDepositi - P.ImportoPrelievi) =0  "
        sql = sql & vbCrLf & " and SUM(P.EuroDepositi - P.EuroPrelievi)<>0"
        sql = sql & vbCrLf & " )"
        sql = sql & vbCrLf & " order BY "
        sql = sql & vbCrLf & " P.IDgruppo "
        sql = sql & vbCrLf & " ,P.IDConto "
        If Check3.CheckState <> CheckState.Checked Then
            sql = sql & vbCrLf & " ,P.Badge "
        Else
            sql = sql & vbCrLf & " ,P.IDContatto "
        End If

        Cursor = System.Windows.Forms.Cursors.AppStarting

        On Error Resume Next
        Close_rrcd()

        ' If Open fails, control jumps back to Riapri and the same Open is tried again, repeating
        ' until it succeeds.
        On Error GoTo Riapri
Riapri:
        rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        On Error GoTo Errore

        ' The work table is emptied before it is filled again, so the rows always reflect the
        ' latest query.
        EseguiSqlComm("delete from " & NomeTabella)

        ' Opened by table name so rows can be added with AddNew.
        rrcd1.Open(NomeTabella, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        ' With no matching groups, the now empty table is bound and the method returns.
        If Not rrcd0.EOF Then
            rrcd0.MoveLast()
            ' MoveLast makes RecordCount reliable for the progress step. The bar wraps as in
            ' Command3.
            PassiBarra = ProgressBar1.Maximum / rrcd0.RecordCount
            PosizioneBarra = 0
            rrcd0.MoveFirst()
            ProgressBar1.Visible = True
        Else
            Cursor = System.Windows.Forms.Cursors.Default
            Ridimensiona()

            Close_rrcd()
            Exit Sub
        End If
        On Error GoTo Errore


        Do While Not rrcd0.EOF
            Label8.Text = rrcd0.Fields("idContatto").Value

            With rrcd1

                .AddNew()
                ' All id fields are set to 0 first, so fields not filled below keep 0 instead of
                ' NULL. IdSedeAmm and Spunta stay 0.
                .Fields("IdGruppo").Value = 0
                .Fields("idconto").Value = 0
                .Fields("idContatto").Value = 0
                .Fields("IdValuta").Value = 0
                .Fields("idprogetto").Value = 0
                .Fields("Spunta").Value = 0
                .Fields("IdProgetto").Value = 0
                .Fields("IdSedeCompetenza").Value = 0
                .Fields("IdSedeAmm").Value = 0


                .Fields("IdGruppo").Value = rrcd0("IdGruppo").Value
                .Fields("idconto").Value = rrcd0("idconto").Value
                .Fields("idContatto").Value = rrcd0("idContatto").Value
                .Fields("IdValuta").Value = rrcd0("IdValuta").Value
                .Fields("idprogetto").Value = Progetto_Collegato(.Fields("idconto").Value)


                ' Check3 unchecked copies project and sede from the query; checked writes 101 and
                ' 1. Check1 checked then overrides both with the grouped values.
                If Check3.CheckState <> CheckState.Checked Then

                    .Fields("IdProgetto").Value = rrcd0("IdProgetto").Value
                    .Fields("IdSedeCompetenza").Value = rrcd0("IdSedeCompetenza").Value
                Else
                    .Fields("IdProgetto").Value = 101
                    .Fields("IdSedeCompetenza").Value = 1
                End If
                ' When Check1 is checked, the grouped project and sede are always copied,
                ' whichever way Check3 is set.
                If Check1.CheckState = CheckState.Checked Then
                    .Fields("IdProgetto").Value = rrcd0("IdProgetto").Value
                    .Fields("IdSedeCompetenza").Value = rrcd0("IdSedeCompetenza").Value
                End If
                .Fields("importodepositi").Value = 0
                .Fields("importoprelievi").Value = 0
                .Fields("eurodepositi").Value = 0
                .Fields("europrelievi").Value = 0
                .Fields("DValuta").Value = 0
                .Fields("AValuta").Value = 0

                ' The euro net is split by sign. Positive goes to eurodepositi and negative to
                ' europrelievi as a positive amount. Example: -30 gives europrelievi 30.
                If rrcd0("saldoeuro").Value > 0 Then
                    .Fields("eurodepositi").Value = rrcd0("saldoeuro").Value
                Else
                    .Fields("europrelievi").Value = rrcd0("saldoeuro").Value * -1
                End If
                ' The D minus A net is split the same way: positive to DValuta, negative to
                ' AValuta.
                If Not IsNt(rrcd0("DValuta").Value) Then
                    If rrcd0("DValuta").Value > 0 Then
                        .Fields("DValuta").Value = rrcd0("DValuta").Value
                    Else
                        .Fields("AValuta").Value = rrcd0("DValuta").Value * -1
                    End If
                End If
                .Update()


            End With
            ' Same wrap-around progress step as in Command3.
            If PosizioneBarra + PassiBarra < ProgressBar1.Maximum Then
                PosizioneBarra = PosizioneBarra + PassiBarra
            Else
                PosizioneBarra = 0
            End If
            ProgressBar1.Value = PosizioneBarra

            rrcd0.MoveNext()
        Loop

        Close_rrcd()

        Label8.Text = ""

        ProgressBar1.Visible = False


        ' NULL contacts become 0, so the contact-based UPDATEs in the grid handlers also match
        ' these rows.
        sql = "update  " & NomeTabella & " set idcontatto = 0 where"
        sql = sql & vbCrLf & " idcontatto is null "

        EseguiSqlComm(sql)


        ' The import columns are written as 0 and only non-zero euro nets are inserted, so every
        ' inserted row gets flagged here.
        sql = "update " & NomeTabella & " set spunta = 0 "

        EseguiSqlComm(sql)
        ' Flags rows whose currency net is zero and whose euro net is not.
        sql = "update " & NomeTabella & " set spunta = 1 "
        sql = sql & vbCrLf & " where (importodepositi-importoprelievi)=0 and not (Eurodepositi-europrelievi)=0"

        EseguiSqlComm(sql)

        ProgressBar1.Visible = False
        ' Unflagged rows are deleted, then rows with both nets zero. The table is left with
        ' closable balances only.
        sql = "delete from  " & NomeTabella & " where spunta = 0 "
        EseguiSqlComm(sql)

        sql = "delete from " & NomeTabella
        sql = sql & vbCrLf & "  where"

        sql = sql & vbCrLf & "  (ImportoDepositi -  ImportoPrelievi) =0"
        sql = sql & vbCrLf & " and  (EuroDepositi - EuroPrelievi) =0"
        EseguiSqlComm(sql)

        Cursor = System.Windows.Forms.Cursors.Default

        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Writes the grid's query to the Mastri sheet. It sets the font, shades row 2 for each grid
    ''' column, runs the saved SELECT from A3, writes the grid headers in row 2 and hides columns
    ''' that are hidden in the grid.
    ''' </summary>
    Private Sub EsportaInExcel()

        Dim Rs1 As New ADODB.Recordset
        Dim Xs As Integer
        Dim Uscita As String
        Dim Rigainiziale As Integer
        Dim XC As Integer
        Dim XR As String

        Uscita = NomeFolderTemp & "\Mastri.xlsx"

        GetExcel(Uscita)

        MyXl.Application.Visible = True

        FocusSheet("Mastri")

        MyXl.Application.Cells.Select()

        xlSheet.Range("A1").Activate()
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
        End With

        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
        End With

        On Error Resume Next

        ' Row 2 is the header row, and the data starts at A3 below it.
        Xs = 2

        Rigainiziale = 0
        ' Cells are 1-based in Excel, so grid columns 1 to Count are shaded with ColorIndex 37 and
        ' a gray pattern.
        For i = 1 To DataGrid1.Columns.Count


            MyXl.Application.Cells(Xs, i).Select()
            With MyXl.Application.Selection.Interior
                .ColorIndex = 37
                .Pattern = Excel.Constants.xlGray16
            End With

        Next

        ' Runs only after Ridimensiona has stored its query. ExportRsetInXls writes the query
        ' result starting at A3.
        If Not IsNt(StringaExportDataGrid1) Then

            MyXl.Application.Cells.Select()
            xlSheet.Range("A3").Activate()

            MyXl.Application.Visible = True
            MyXl.Application.Cells.Select()

            xlSheet.Range("A3").Activate()

            ExportRsetInXls("A3", StringaExportDataGrid1)

            With MyXl.Application.Selection.Font
                .Name = "Times New Roman"
                .Strikethrough = False
                .Superscript = False
                .Subscript = False
                .OutlineFont = False
                .Shadow = False

                .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
            End With

            ' Grid column i is written to sheet column i + 1.
            Xs = 2
            For i = 0 To DataGrid1.Columns.Count - 1
                XC = i + 1
                xlBook.Cells(Xs, XC).Value = CStr(DataGrid1.Columns(i).HeaderText)
                ' A column hidden in the grid gets width 0 in Excel. Lettera(XC) builds the column
                ' reference for the range.
                If Not DataGrid1.Columns(i).Visible Then
                    XC = i + 1
                    XR = Lettera(XC) & ":" & Lettera(XC)
                    xlSheet.Columns(XR).ColumnWidth = 0
                End If
            Next
        End If

        ' Saves the workbook with SalvaXls, using the form name.
        SalvaXls(Name)

    End Sub
End Class
