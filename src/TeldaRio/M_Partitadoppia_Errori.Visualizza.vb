' Shows the rows of a per-workstation temporary journal table (templgg plus NomePc) in DataGrid1,
' and loads the selected row into the entry controls for editing. Ridimensiona runs the grid query
' and lays out the columns. Prepara_inserimento calls Azzera and then Ridimensiona. Visualizza
' reads ids from the current grid row and re-reads the full record, which fills the amount, text,
' project, contact and currency controls. CaricaDcBitem fills DCBItem from GruppiCoge or from
' conti, depending on the radio buttons. It relies on C_Progetto and C_Conto being set before it
' runs. Form-level state such as C_Conto, C_Progetto, C_Contatto and C_Valuta is shared by all of
' these methods and the event handlers.
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.SqlClient
Partial Friend Class M_Partitadoppia_Errori
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds Stringa_sql from scratch, runs it through cs and binds the result to DataGrid1. The
    ''' column indexes used further down follow the SELECT order: 0 IDNum, 1 budgetitem, 2
    ''' NomeConto, 3 Description, 4 Ref_Nr, 5 to 8 the four amounts, and 9 onward the ids, where
    ''' column 12 is IdValuta.
    ''' </summary>
    Private Sub Ridimensiona()

        Stringa_sql = " SELECT "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".IDNum,"
        Stringa_sql = Stringa_sql & " gruppicoge.BudgetItem As budgetitem, "
        Stringa_sql = Stringa_sql & " gruppicoge.dettagli as NomeConto,"
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".Description, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".Ref_Nr, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".ImportoDepositi, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".ImportoPrelievi, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".euroDepositi, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".euroPrelievi, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".idContatto , "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".idconto, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".idGruppo, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".IdValuta, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".IdProgetto,"

        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".numerofatturaacquisto,"
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".datafattura, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".correzione, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".IdAreaBil, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".idMacro, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".IdGruppi, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".Idquadro, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".idModulo "
        Stringa_sql = Stringa_sql & " FROM "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & " "
        ' A LEFT JOIN keeps journal rows whose idGruppo has no match in gruppicoge; their
        ' budgetitem and NomeConto come back as nulls.
        Stringa_sql = Stringa_sql & " left JOIN gruppicoge ON templgg" & NomePc & ".idGruppo = gruppicoge.IDGruppo"

        Apri_Cs()

        Dim bs As BindingSource
        Dim Dt_Appoggio As New DataTable

        Command01 = cs.CreateCommand

        Command01.CommandText = Stringa_sql
        ' The command text is kept in StringaExportDataGrid1, a form-level variable, so other code
        ' can see the exact query that is behind the grid.
        StringaExportDataGrid1 = Command01.CommandText

        Dt_Appoggio.Clear()
        ' DataTable.Load reads the whole result set into memory, which is why cs can be closed
        ' before the grid is formatted.
        Dt_Appoggio.Load(Command01.ExecuteReader)

        Command01.Dispose()

        DataGrid1.InitializeLifetimeService()

        ' Binding through a BindingSource with no data member exposes the DataTable's default view
        ' to the grid.
        bs = New BindingSource(Dt_Appoggio, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = bs

        If DataGrid1.DataSource IsNot Nothing Then
            For Each column As DataGridViewColumn In DataGrid1.Columns
                ' Each header cell is wrapped in a DataGridViewAutoFilterColumnHeaderCell, which
                ' is built from the existing header cell, so the columns get a filter drop-down.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.AutoResizeColumns()
        DataGrid1.AutoResizeRows()

        cs.Close()

        DataGrid1.Refresh()
        DataGrid1.ReadOnly = True

        ' From here on, any runtime error, such as a missing column index, is skipped and the next
        ' statement runs, so the layout is applied as far as it can go.
        On Error Resume Next

        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next i

        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).HeaderText = "Budget Item"
        DataGrid1.Columns(2).HeaderText = "Conto"
        DataGrid1.Columns(3).HeaderText = "Descrizione"
        DataGrid1.Columns(4).Visible = False
        DataGrid1.Columns(5).HeaderText = "DARE"
        DataGrid1.Columns(6).HeaderText = "AVERE"
        DataGrid1.Columns(7).HeaderText = "€ DARE"
        DataGrid1.Columns(8).HeaderText = "€ AVERE"
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next i

        ' Every column from 9 onward (the id and invoice fields) is hidden; they stay in the grid
        ' so that Visualizza can read them by name.
        For i = 9 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).Visible = False
        Next i

        ' Columns 5 to 8 are the two original-currency amounts and the two euro amounts. Each gets
        ' two decimals with thousands grouping, a fixed width and right alignment.
        For i = 5 To 8
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid1.Columns(i).Width = 80
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next i

        DataGrid1.Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        On Error Resume Next


    End Sub
    ''' <summary>
    ''' Resets the entry controls through Azzera before the grid is reloaded, and then leaves focus
    ''' on the Data field, ready for input.
    ''' </summary>
    Private Sub Prepara_inserimento()
        Azzera()
        Ridimensiona()
        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' The focus call is wrapped so that a failure to focus Data does not stop the preparation.
        On Error Resume Next
        Data.Focus()

    End Sub
    ''' <summary>
    ''' Shows the currency description in DataCombo3. When C_Valuta is empty (IsNt is True), the
    ''' currency is taken from the first non-null idValuta found in the temporary table.
    ''' </summary>
    Private Sub Visualizza_Valuta()
        If IsNt(C_Valuta) = False Then
            DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
        Else
            ' GROUP BY returns each distinct currency once; there is no ORDER BY, so when several
            ' are present, which one comes first is up to the database.
            TblInput = "Select idValuta from templgg" & NomePc & " where not idValuta is null group by idValuta"
            rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' When the table has no currency, MoveFirst and the field read fail and are skipped,
            ' so C_Valuta keeps its previous value.
            On Error Resume Next
            rrcd0.MoveFirst()
            C_Valuta = rrcd0.Fields("IdValuta").Value
            rrcd0.Close()
            DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
        End If

    End Sub
    ''' <summary>
    ''' Loads the record behind the current grid row into the edit controls. The flow is: ids from
    ''' the grid, then the full record, then the account mode and list, then amounts and text, and
    ''' the lookups come last.
    ''' </summary>
    Private Sub Visualizza()

        Dim RsApp As ADODB.Recordset
        RsApp = New ADODB.Recordset

        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".IdAreaBil, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".idMacro, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".IdGruppi, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".Idquadro, "
        Stringa_sql = Stringa_sql & " templgg" & NomePc & ".idModulo "


        ' The ids are read by column name, not by index, so they work even though these columns
        ' are hidden in the grid.
        N_riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idnum").Value
        C_IdAreaBil = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idAreaBil").Value
        C_IdQuadro = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Idquadro").Value
        C_idMacro = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idMacro").Value
        C_IdGruppi = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdGruppi").Value
        C_IdModulo = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IDModulo").Value

        ' Rows without an idnum, such as the grid's new-row placeholder, load nothing.
        If IsNt(N_riga) = True Then Exit Sub

        RsApp.Open("Select * from templgg" & NomePc & " where idnum=" & N_riga, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' Rows with IdQuadro 3 or 5 are shown in account mode: idMacro 3 selects RadioButton2,
        ' idMacro 5 selects RadioButton3, and the account comes from IdConto. Every other row uses
        ' group mode, with RadioButton1 and IdGruppo.
        If C_IdQuadro = 3 Or C_IdQuadro = 5 Then
            If C_idMacro = 3 Then
                RadioButton2.Checked = True
            End If
            If C_idMacro = 5 Then
                RadioButton3.Checked = True
            End If

            C_Conto = RsApp.Fields("IdConto").Value
            C_Progetto = 0
            ' C_Progetto has to be set before CaricaDcBitem, because in account mode the conti
            ' list is filtered by idprogetto.
            If IsNt(RsApp.Fields("idprogetto").Value) = False Then C_Progetto = RsApp.Fields("idprogetto").Value
            CaricaDcBitem()
            DCBItem.Text = CaricaValore("Conti", "Contoreport+' ' + Nomeconto as Dettagli", "idConto", C_Conto)
        Else
            RadioButton1.Checked = True
            C_Conto = RsApp.Fields("IdGruppo").Value
            CaricaDcBitem()
            DCBItem.Text = CaricaValore("GruppiCoge", "BudgetItem+' ' + Dettagli as Dettagli", "idGruppo", C_Conto)
        End If
        C_Contatto = 0
        If IsNt(RsApp.Fields("idContatto").Value) = False Then C_Contatto = RsApp.Fields("idContatto").Value
        C_Valuta = RsApp.Fields("idvaluta").Value

        ' A null or non-numeric amount is shown as the literal 0,00. Otherwise FormatNumber gives
        ' two decimals in the current culture, for example 1234.5 becomes 1.234,50 under Italian
        ' settings.
        If IsNumeric(RsApp.Fields("eurodepositi").Value) = True Then
            Eurodepositi.Text = FormatNumber(RsApp.Fields("eurodepositi").Value, 2)
        Else
            Eurodepositi.Text = "0,00"
        End If

        If IsNumeric(RsApp.Fields("europrelievi").Value) = True Then
            Europrelievi.Text = FormatNumber(RsApp.Fields("europrelievi").Value, 2)
        Else
            Europrelievi.Text = "0,00"
        End If



        If IsNumeric(RsApp.Fields("importodepositi").Value) = True Then
            ImportoDepositi.Text = FormatNumber(RsApp.Fields("importodepositi").Value, 2)
        Else
            ImportoDepositi.Text = "0,00"
        End If

        If IsNumeric(RsApp.Fields("importoprelievi").Value) = True Then
            ImportoPrelievi.Text = FormatNumber(RsApp.Fields("importoprelievi").Value, 2)
        Else
            ImportoPrelievi.Text = "0,00"
        End If

        If IsNt(RsApp.Fields("Description").Value) = False Then
            Descrizione.Text = RsApp.Fields("Description").Value
        End If

        If IsNt(RsApp.Fields("Ref_Nr").Value) = False Then Me.Ref_Nr.Text = RsApp.Fields("Ref_Nr").Value
        C_Progetto = 0
        If IsNt(RsApp.Fields("idprogetto").Value) = False Then
            C_Progetto = RsApp.Fields("idprogetto").Value
        End If
        C_Valuta = RsApp.Fields("idValuta").Value
        If IsNt(RsApp.Fields("NumerofatturaAcquisto").Value) = False Then Me.NumeroFattura.Text = RsApp.Fields("NumerofatturaAcquisto").Value
        If IsNt(RsApp.Fields("DataFattura").Value) = False Then Me.DataFattura.Text = RsApp.Fields("DataFattura").Value
        ' Check3 is ticked whenever Correzione holds any non-null value, whatever that value is.
        If IsNt(RsApp.Fields("Correzione").Value) = False Then Check3.CheckState = CheckState.Checked Else Check3.CheckState = CheckState.Unchecked
        On Error Resume Next

        ' The recordset is closed before the lookups, each of which resolves an id to its display
        ' text through CaricaValore.
        RsApp.Close()
        DcProgetto.Text = CaricaValore("Progetti", "titolobreve", "id", C_Progetto)
        DataCombo2.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)
        Visualizza_Valuta()

    End Sub
    ''' <summary>
    ''' Fills the DCBItem list to match the current mode, then redisplays the text for C_Conto.
    ''' RadioButton1 lists groups from GruppiCoge; any other mode lists accounts from conti for the
    ''' current project and year.
    ''' </summary>
    Private Sub CaricaDcBitem()
        Dim Kanno As Integer
        If RadioButton1.Checked = True Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " IdGruppo, "

            ' CheckBox1 puts the BudgetItem code before the description. Because the ORDER BY uses
            ' the NomeConto alias, the list sorts by whichever part comes first.
            If CheckBox1.Checked = True Then
                sql = sql & vbCrLf & " BudgetItem + ' ' + Dettagli as NomeConto "
            Else
                sql = sql & vbCrLf & " Dettagli + ' ' + BudgetItem as NomeConto "
            End If
            sql = sql & vbCrLf & " From GruppiCoge "
            ' Groups with idmacro 3 or 5 are left out of the group list; rows of those kinds are
            ' handled by the account branch.
            sql = sql & vbCrLf & " Where NOT (idmacro=3) and NOT (idmacro=5)"
            sql = sql & vbCrLf & " Order BY "
            sql = sql & vbCrLf & " NomeConto  "
            CaricaCB(DCBItem, sql, "NomeConto", "IdGruppo")

            DCBItem.Text = CaricaValore("Gruppicoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
        Else

            If IsNt(C_Progetto) Then
            End If
            ' Kanno stays 0 when Data is empty, and the anno filter then matches only accounts
            ' whose year is 0.
            If IsNt(Data.Text) = False Then Kanno = Year(CDate(Data.Text))

            ' When both boxes are ticked, CheckBox1 wins. CheckBox2 alone puts the name first.
            ' With neither box ticked, the list is built the same way as with CheckBox1.
            If CheckBox1.Checked = True Then
                sql = "SELECT  "
                sql = sql & vbCrLf & " Idconto, "
                sql = sql & vbCrLf & " ContoReport + ' ' + NomeConto as NomeConto "
                sql = sql & vbCrLf & " From conti "
                sql = sql & vbCrLf & " where ("
                sql = sql & vbCrLf & " idprogetto =  "
                sql = sql & C_Progetto
                sql = sql & vbCrLf & " )"

                sql = sql & vbCrLf & " and  (anno = " & Kanno & ")"
                ' Report codes that end in .0 are excluded: 4.0 is dropped, while 4.01 and 4.10
                ' are kept.
                sql = sql & vbCrLf & " and not (contoreport like '%.0')"
                ' RadioButton2 limits the list to idmacro 3; any other non-group mode
                ' (RadioButton3) limits it to idmacro 5.
                If RadioButton2.Checked = True Then
                    sql = sql & vbCrLf & " and  (conti.idmacro=3)"
                Else
                    sql = sql & vbCrLf & " and  (conti.idmacro=5)"
                End If
                sql = sql & vbCrLf & " ORDER BY ContoReport + ' ' + NomeConto"
                CaricaCB(DCBItem, sql, "NomeConto", "Idconto")
            ElseIf CheckBox2.Checked = True Then
                sql = "SELECT  "
                sql = sql & vbCrLf & " Idconto, "
                sql = sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
                sql = sql & vbCrLf & " From conti "
                sql = sql & vbCrLf & " where ("
                sql = sql & vbCrLf & " idprogetto =  "
                sql = sql & C_Progetto
                sql = sql & vbCrLf & " )"

                sql = sql & vbCrLf & " and  (anno = " & Kanno & ")"
                sql = sql & vbCrLf & " and not (contoreport like '%.0')"
                If RadioButton2.Checked = True Then
                    sql = sql & vbCrLf & " and  (conti.idmacro=3)"
                Else
                    sql = sql & vbCrLf & " and  (conti.idmacro=5)"
                End If
                sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"
                CaricaCB(DCBItem, sql, "NomeConto", "Idconto")
            Else
                sql = "SELECT  "
                sql = sql & vbCrLf & " Idconto, "
                sql = sql & vbCrLf & " ContoReport + ' ' + NomeConto as NomeConto "
                sql = sql & vbCrLf & " From conti "
                sql = sql & vbCrLf & " where ("
                sql = sql & vbCrLf & " idprogetto =  "
                sql = sql & C_Progetto
                sql = sql & vbCrLf & " )"

                sql = sql & vbCrLf & " and  (anno = " & Kanno & ")"
                sql = sql & vbCrLf & " and not (contoreport like '%.0')"
                If RadioButton2.Checked = True Then
                    sql = sql & vbCrLf & " and  (conti.idmacro=3)"
                Else
                    sql = sql & vbCrLf & " and  (conti.idmacro=5)"
                End If
                sql = sql & vbCrLf & " ORDER BY ContoReport + ' ' + NomeConto"
                CaricaCB(DCBItem, sql, "NomeConto", "Idconto")
            End If

            ' The text shown for C_Conto uses the same part order as the list that was just
            ' loaded, so it matches one of the list entries.
            If CheckBox1.Checked = False And CheckBox2.Checked = True Then
                DCBItem.Text = CaricaValore("Conti", "Nomeconto +' ' + Contoreport as Dettagli", "idConto", C_Conto)
            Else
                DCBItem.Text = CaricaValore("Conti", "Contoreport+' ' + Nomeconto as Dettagli", "idConto", C_Conto)
            End If


        End If
        On Error Resume Next
    End Sub
    ''' <summary>
    ''' Pressing F12 sets the row template height to 19. RowTemplate applies to rows the grid
    ''' creates afterwards, not to rows it already shows.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp

        On Error Resume Next
        If DataGrid1 Is Nothing Then
            Exit Sub
        End If
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
        End If

    End Sub

    ''' <summary>
    ''' Opens the linked S_Partita_doppia_Dare form and hides this one. The user needs AB_Inserisci
    ''' set, and AB_Progetta not set.
    ''' </summary>
    Private Sub Command23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If AB_Inserisci = False Then MsgBox(S_NonAutorizzato) : Exit Sub
        If AB_Progetta = True Then MsgBox(S_NonAutorizzato) : Exit Sub

        Dim NomeModuloCollegato As String
        Dim Aperturadainformazioni As Boolean
        Me.Cursor = Cursors.AppStarting
        NomeModuloCollegato = "S_Partita_doppia_Dare"
        Aperturadainformazioni = True

        ' The AppStarting cursor stays visible while LoadForm runs and is reset only after this
        ' form is hidden.
        LoadForm(NomeModuloCollegato, Aperturadainformazioni)
        Me.Hide()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same as Command23_Click, but it opens S_Partita_doppia_Avere.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If AB_Inserisci = False Then MsgBox(S_NonAutorizzato) : Exit Sub
        If AB_Progetta = True Then MsgBox(S_NonAutorizzato) : Exit Sub

        Dim NomeModuloCollegato As String
        Dim Aperturadainformazioni As Boolean
        Me.Cursor = Cursors.AppStarting
        NomeModuloCollegato = "S_Partita_doppia_Avere"
        Aperturadainformazioni = True

        LoadForm(NomeModuloCollegato, Aperturadainformazioni)
        Me.Hide()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' When a contact has been chosen, this switches the entry to that contact's group and shows
    ''' the balance. The contact's anagrafica type supplies the IdGruppo that becomes C_Conto.
    ''' </summary>
    Private Sub DataCombo2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo2.Leave
        If IsNt(C_Contatto) = True Then Exit Sub
        If IsNt(C_Conto) = True Then C_Conto = 0
        If IsNt(C_Contatto) = False Then
            TblInput = "SELECT  tipoanagrafica.IdGruppo FROM contatti INNER JOIN tipoanagrafica ON contatti.IdTipoAnagrafica = tipoanagrafica.IdTipoAnagrafica  where idcontatto = " & C_Contatto
            rrcd21.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' If the contact has no matching type row, C_Conto keeps its earlier value, which is 0
            ' when it was empty.
            If rrcd21.EOF = False Then C_Conto = rrcd21.Fields("IdGruppo").Value
            DCBItem.Text = CaricaValore("Gruppicoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
            S_budget.Text = "0,00"
            rrcd21.Close()
            ' Choosing a contact clears the project and forces group mode, because group entries
            ' carry no project.
            C_Progetto = 0
            DcProgetto.Text = ""
            RadioButton1.Checked = True
        End If
        ' The balance comes from SaldoConto(C_Conto) when RadioButton1 is off, and from
        ' SaldoPdC(C_Conto, C_Contatto) when it is on. Either result is shown with two decimals.
        ' With no account, both fields show 0,00.
        If IsNt(C_Conto) = False Then
            If RadioButton1.Checked = False Then
                Saldo1.Text = FormatNumber(SaldoConto(C_Conto), 2)
            Else
                If IsDBNull(C_Contatto) = True Then C_Contatto = 0
                Saldo1.Text = FormatNumber(SaldoPdC(C_Conto, C_Contatto), 2)
                S_budget.Text = "0,00"
            End If
        Else
            S_budget.Text = "0,00"
            Saldo1.Text = "0,00"
        End If

    End Sub

    ''' <summary>
    ''' Clicking RadioButton2 while it stays unchecked falls back to group mode. When it is checked,
    ''' focus goes to the project combo, because the account list depends on the project.
    ''' </summary>
    Private Sub RadioButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.Click
        If RadioButton2.Checked = False Then RadioButton1.Checked = True

        If RadioButton2.Checked = True Then
            Me.DcProgetto.Focus()
        Else
            Me.DCBItem.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Same behaviour as RadioButton2_Click, but for RadioButton3.
    ''' </summary>
    Private Sub RadioButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.Click
        If RadioButton3.Checked = False Then RadioButton1.Checked = True

        If RadioButton3.Checked = True Then
            Me.DcProgetto.Focus()
        Else
            Me.DCBItem.Focus()
        End If

    End Sub

    ''' <summary>
    ''' In group mode the project is cleared and focus moves on to DCBItem. Otherwise the current
    ''' project title is reloaded, and all of its text is selected so that typing replaces it.
    ''' </summary>
    Private Sub DcProgetto_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcProgetto.Enter
        If RadioButton1.Checked = True Then C_Progetto = 0 : DCBItem.Focus()
        If IsNt(C_Progetto) = False Then
            Me.DcProgetto.Text = CaricaValore("Progetti", "titolobreve", "id", C_Progetto)
        End If
        With DcProgetto
            .Select(0, Len(.Text))
        End With
    End Sub
End Class
