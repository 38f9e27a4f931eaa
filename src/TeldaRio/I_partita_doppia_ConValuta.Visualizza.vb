' Drives the account, project and currency side of entering one double-entry movement, working on
' rows in a temp table named templgg plus NomePc. Ridimensiona loads those rows into DataGrid1,
' and Visualizza reads a double-clicked row back into the entry fields. CaricaDcBitem fills the
' account combo, and the leave handlers show the account's budget and balance. The handlers share
' state through the form-level C_Conto, C_Contatto, C_Progetto and C_Valuta, the shared sql and
' TblInput strings, and the rrcd0 and rrcd21 recordsets. Visualizza sets C_Progetto and the radio
' button before it calls CaricaDcBitem, because that query depends on both.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Windows.Forms.DataGridView
Imports System.Security.AccessControl
Imports System.Management
Imports ADODB


Partial Class I_partita_doppia_ConValuta
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With RadioButton1 unchecked, C_Conto is a project account from Conti, so its budget is read.
    ''' With RadioButton1 checked, C_Conto is a ledger group, and its balance is taken per contact
    ''' from the chart of accounts.
    ''' </summary>
    Private Sub DCBItem_Leave(sender As Object, e As EventArgs) Handles DCBItem.Leave
        If Not RadioButton1.Checked Then
            If IsNt(C_Conto) Then Exit Sub
            ' C_Conto is concatenated straight into the SQL, so it has to hold a numeric id.
            TblInput = "select * from Conti where idconto = "
            TblInput &= C_Conto
            rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            Try
            If Not rrcd0.EOF Then
                ' Accounts with IdMacro 4 show FirstBudget as stored. All others show it with the
                ' sign flipped.
                If rrcd0.Fields("IdMacro").Value = 4 Then
                    S_budget.Text = rrcd0.Fields("FirstBudget").Value
                    S_budget.Text = FormatNumber(S_budget.Text, 2)
                Else
                    ' For example, a FirstBudget of 1500 on a non-4 account becomes -1500, and
                    ' FormatNumber then gives it two decimals.
                    S_budget.Text = rrcd0.Fields("FirstBudget").Value * -1
                    S_budget.Text = FormatNumber(S_budget.Text, 2)
                End If

            End If
            Finally
            ' rrcd0 is reused on every leave, and ADO will not open a Recordset that is still
            ' open.
            rrcd0.Close()
            End Try
        End If
        ' The balance part runs after the budget part in both modes. In ledger-group mode it
        ' overwrites S_budget with zero.
        If Not IsNt(C_Conto) Then
            If Not RadioButton1.Checked Then
                Saldo1.Text = FormatNumber(SaldoConto(C_Conto), 2)
            Else

                ' A null contact becomes 0, so SaldoPdC always gets a number.
                If IsDBNull(C_Contatto) Then C_Contatto = 0
                Saldo1.Text = FormatNumber(SaldoPdC(C_Conto, C_Contatto), 2)
                ' A contact's balance comes from the chart of accounts and has no opening budget,
                ' so the budget is shown as zero.
                S_budget.Text = "0,00"
            End If
        Else
            ' With no account chosen, both the budget and the balance are shown as zero.
            S_budget.Text = "0,00"

            Saldo1.Text = "0,00"

        End If

    End Sub

    Private Sub Data_Leave(sender As Object, e As EventArgs) Handles Data.Leave
        ' Falls back to the current year when the field is empty or not a valid date.
        Dim Anno As Integer = DateAndTime.Year(Today)
        If Not IsNt(Data.Text) Then
            If IsDate(Data.Text) Then
                Anno = DateAndTime.Year(Data.Text)
            End If
        End If
        sql = "SELECT ID,TitoloBreve"
        sql &= " From progetti "
        ' A project is listed when it started in or before the year and its extension runs into or
        ' past it (or it has no extension date). For 2024, a project started in 2022 and extended to
        ' 2025 matches.
        sql = sql & " WHERE   ((YEAR(IdDateStart) <  " & Anno & " ) OR " & _
            "   (YEAR(IdDateStart) =  " & Anno & " )) AND " & _
            "    ((YEAR(IdDateProroga) >  " & Anno & " ) OR " & _
            "  (YEAR(IdDateProroga) =  " & Anno & " ) OR (IdDateProroga IS NULL)) "

        sql &= " ORDER BY Titolobreve"
        ' The project list depends on the entry date's year, so leaving the date refreshes it.
        CaricaCB(DcProgetto, sql, "TitoloBreve", "id")


    End Sub

    ' Grid of this PC's temp lines (same query and columns as M_Partitadoppia_Errori).
    Private Sub Ridimensiona()
        ' T is a qualifier such as " templggPC1." when NomePc is "PC1". Its leading space
        ' separates each column from the previous comma.
        Dim T As String = " templgg" & NomePc & "."
        Stringa_sql = " SELECT" & T & "IDNum, gruppicoge.BudgetItem As budgetitem, gruppicoge.dettagli as NomeConto," & T & "Description," & T & "Ref_Nr,"
        Stringa_sql &= T & "ImportoDepositi," & T & "ImportoPrelievi," & T & "euroDepositi," & T & "euroPrelievi," & T & "idContatto ," & T & "idconto," & T & "idGruppo," & T & "IdValuta," & T & "IdProgetto,"
        Stringa_sql &= T & "numerofatturaacquisto," & T & "datafattura," & T & "correzione," & T & "IdAreaBil," & T & "idMacro," & T & "IdGruppi," & T & "Idquadro," & T & "idModulo "
        ' The left join keeps temp lines whose idGruppo matches no group. For those lines
        ' BudgetItem and NomeConto come back null.
        Stringa_sql &= " FROM templgg" & NomePc & " left JOIN gruppicoge ON templgg" & NomePc & ".idGruppo = gruppicoge.IDGruppo"
        Apri_Cs()
        Dim Dt_Appoggio As New DataTable
        Command01 = cs.CreateCommand
        Command01.CommandText = Stringa_sql
        StringaExportDataGrid1 = Command01.CommandText
        Dt_Appoggio.Load(Command01.ExecuteReader)
        Command01.Dispose()
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = New BindingSource(Dt_Appoggio, Nothing)
        For Each column As DataGridViewColumn In DataGrid1.Columns
            ' Each header is wrapped in an auto-filter header. This has to run after DataSource is
            ' set, so that the columns exist.
            column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
            column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
        Next
        DataGrid1.AutoResizeColumns()
        cs.Close()
        DataGrid1.ReadOnly = True
        ' From here failures are ignored, so a grid with fewer columns than the indexes below
        ' simply skips the missing ones.
        On Error Resume Next
        ' Column positions follow the SELECT order: 0 is IDNum, 4 is Ref_Nr, 5 to 8 are the
        ' currency and euro amounts. From 9 on are the ids that Visualizza reads by name from the
        ' hidden cells.
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).HeaderText = "Budget Item"
        DataGrid1.Columns(2).HeaderText = "Conto"
        DataGrid1.Columns(3).HeaderText = "Descrizione"
        DataGrid1.Columns(4).Visible = False
        DataGrid1.Columns(5).HeaderText = "DARE"
        DataGrid1.Columns(6).HeaderText = "AVERE"
        DataGrid1.Columns(7).HeaderText = "€ DARE"
        DataGrid1.Columns(8).HeaderText = "€ AVERE"
        For i = 9 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).Visible = False
        Next i
        For i = 5 To 8
            ' For example, 1234.5 shows as 1,234.50, with the separators of the current culture.
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid1.Columns(i).Width = 80
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next i
    End Sub

    Private Sub Prepara_inserimento()
        Azzera()
        Ridimensiona()
        Me.Cursor = Cursors.Default
        ' A failing focus call is ignored, so the reset still completes.
        On Error Resume Next
        Data.Focus()
    End Sub

    Private Sub Visualizza_Valuta()
        If IsNt(C_Valuta) Then
            ' No currency chosen yet: take the one already on this PC's temp lines, if any.
            TblInput = "Select idValuta from templgg" & NomePc & " where not idValuta is null group by idValuta"
            rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            ' With no temp rows MoveFirst fails, and C_Valuta stays unset. If the rows carry
            ' several currencies, only the first group is taken.
            On Error Resume Next
            rrcd0.MoveFirst()
            C_Valuta = rrcd0.Fields("IdValuta").Value
            rrcd0.Close()
        End If
        DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
    End Sub

    ' Loads the double-clicked temp line back into the entry fields.
    Private Sub Visualizza()
        Dim RsApp As New Recordset
        ' The ids are read from the current grid row's hidden cells before the full row is fetched
        ' again by its idnum.
        Dim R As DataGridViewRow = DataGrid1.Rows(DataGrid1.CurrentRow.Index)
        N_riga = R.Cells("idnum").Value
        C_IdAreaBil = R.Cells("idAreaBil").Value
        C_IdQuadro = R.Cells("Idquadro").Value
        C_idMacro = R.Cells("idMacro").Value
        C_IdGruppi = R.Cells("IdGruppi").Value
        C_IdModulo = R.Cells("IDModulo").Value
        ' The other cells have already been read by the time the empty-id check exits.
        If IsNt(N_riga) Then Exit Sub
        RsApp.Open("Select * from templgg" & NomePc & " where idnum=" & N_riga, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' IdQuadro 3 or 5 marks a project account, which takes IdConto and the matching radio
        ' button. Any other IdQuadro takes IdGruppo under RadioButton1.
        If C_IdQuadro = 3 Or C_IdQuadro = 5 Then
            If C_idMacro = 3 Then RadioButton2.Checked = True
            If C_idMacro = 5 Then RadioButton3.Checked = True
            ' C_Progetto is set before CaricaDcBitem because its Conti query filters on the
            ' project.
            C_Conto = RsApp.Fields("IdConto").Value
            C_Progetto = 0
            If Not IsNt(RsApp.Fields("idprogetto").Value) Then C_Progetto = RsApp.Fields("idprogetto").Value
            CaricaDcBitem()
            DCBItem.Text = CaricaValore("Conti", "Contoreport+' ' + Nomeconto as Dettagli", "idConto", C_Conto)
        Else
            RadioButton1.Checked = True
            C_Conto = RsApp.Fields("IdGruppo").Value
            CaricaDcBitem()
            DCBItem.Text = CaricaValore("GruppiCoge", "BudgetItem+' ' + Dettagli as Dettagli", "idGruppo", C_Conto)
        End If
        C_Contatto = 0
        If Not IsNt(RsApp.Fields("idContatto").Value) Then C_Contatto = RsApp.Fields("idContatto").Value
        If IsNumeric(RsApp.Fields("eurodepositi").Value) Then Eurodepositi.Text = FormatNumber(RsApp.Fields("eurodepositi").Value, 2)
        If IsNumeric(RsApp.Fields("europrelievi").Value) Then Europrelievi.Text = FormatNumber(RsApp.Fields("europrelievi").Value, 2)
        If IsNumeric(RsApp.Fields("importodepositi").Value) Then ImportoDepositi.Text = FormatNumber(RsApp.Fields("importodepositi").Value, 2)
        If IsNumeric(RsApp.Fields("importoprelievi").Value) Then ImportoPrelievi.Text = FormatNumber(RsApp.Fields("importoprelievi").Value, 2)
        If Not IsNt(RsApp.Fields("Description").Value) Then Descrizione.Text = RsApp.Fields("Description").Value
        If Not IsNt(RsApp.Fields("Ref_Nr").Value) Then Ref_Nr.Text = RsApp.Fields("Ref_Nr").Value
        C_Progetto = 0
        If Not IsNt(RsApp.Fields("idprogetto").Value) Then C_Progetto = RsApp.Fields("idprogetto").Value
        C_Valuta = RsApp.Fields("idValuta").Value
        If Not IsNt(RsApp.Fields("NumerofatturaAcquisto").Value) Then NumeroFattura.Text = RsApp.Fields("NumerofatturaAcquisto").Value
        If Not IsNt(RsApp.Fields("DataFattura").Value) Then DataFattura.Text = RsApp.Fields("DataFattura").Value
        If IsNt(RsApp.Fields("Correzione").Value) Then Check3.CheckState = CheckState.Unchecked Else Check3.CheckState = CheckState.Checked
        ' From here failures are ignored, so the combos and the currency still refresh.
        On Error Resume Next
        RsApp.Close()
        DcProgetto.Text = CaricaValore("Progetti", "titolobreve", "id", C_Progetto)
        DataCombo2.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)
        ' C_Valuta is already set here, so Visualizza_Valuta skips the temp-table lookup and only
        ' shows the description.
        Visualizza_Valuta()
    End Sub

    ' Fills the account combo: general-ledger groups (RadioButton1) or the chosen project's
    ' income (RadioButton2) or expense (RadioButton3) accounts of the entry's year.
    Private Sub CaricaDcBitem()
        ' Kanno stays 0 when the date is empty, and the query then asks for anno = 0.
        Dim Kanno As Integer
        If RadioButton1.Checked Then
            ' CheckBox1 puts the code first or the name first. The alias NomeConto serves for both
            ' display and ordering.
            If CheckBox1.Checked Then sql = "SELECT IdGruppo, BudgetItem + ' ' + Dettagli as NomeConto" Else sql = "SELECT IdGruppo, Dettagli + ' ' + BudgetItem as NomeConto"
            ' Accounts with idmacro 3 and 5 are left out here because RadioButton2 and
            ' RadioButton3 list them per project.
            sql &= " From GruppiCoge Where NOT (idmacro=3) and NOT (idmacro=5) Order BY NomeConto"
            CaricaCB(DCBItem, sql, "NomeConto", "IdGruppo")
            DCBItem.Text = CaricaValore("Gruppicoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
        Else
            If Not IsNt(Data.Text) Then Kanno = Year(CDate(Data.Text))
            Dim Nome As String = "ContoReport + ' ' + NomeConto"
            If CheckBox2.Checked And Not CheckBox1.Checked Then Nome = "NomeConto + ' ' + ContoReport"
            ' Codes ending in ".0" are excluded. For example, 12.0 is dropped while 12.1 is kept.
            sql = "SELECT Idconto, " & Nome & " as NomeConto From conti where (idprogetto = " & C_Progetto & ") and (anno = " & Kanno & ") and not (contoreport like '%.0')"
            If RadioButton2.Checked Then sql &= " and (conti.idmacro=3)" Else sql &= " and (conti.idmacro=5)"
            sql &= " ORDER BY " & Nome
            CaricaCB(DCBItem, sql, "NomeConto", "Idconto")
            ' The text shown for the current account uses the same order as the list, so the typed
            ' text matches an item.
            If CheckBox2.Checked And Not CheckBox1.Checked Then
                DCBItem.Text = CaricaValore("Conti", "Nomeconto +' ' + Contoreport as Dettagli", "idConto", C_Conto)
            Else
                DCBItem.Text = CaricaValore("Conti", "Contoreport+' ' + Nomeconto as Dettagli", "idConto", C_Conto)
            End If
        End If
    End Sub

    Private Sub DataGrid1_KeyUp(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles DataGrid1.KeyUp
        ' RowTemplate applies only to rows created afterwards, so the new height shows after the
        ' next reload.
        If eventArgs.KeyCode = Keys.F12 Then DataGrid1.RowTemplate.Height = 19
    End Sub

    ' A contact brings its own ledger group (from its registry type) and the general-ledger kind.
    Private Sub DataCombo2_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo2.Leave
        If IsNt(C_Contatto) Then Exit Sub
        If IsNt(C_Conto) Then C_Conto = 0
        ' The contact's registry type decides its ledger group.
        TblInput = "SELECT tipoanagrafica.IdGruppo FROM contatti INNER JOIN tipoanagrafica ON contatti.IdTipoAnagrafica = tipoanagrafica.IdTipoAnagrafica where idcontatto = " & C_Contatto
        rrcd21.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' With no matching row, C_Conto keeps its earlier value, or 0.
        If Not rrcd21.EOF Then C_Conto = rrcd21.Fields("IdGruppo").Value
        rrcd21.Close()
        DCBItem.Text = CaricaValore("Gruppicoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
        C_Progetto = 0
        DcProgetto.Text = ""
        ' A contact always goes with a ledger group, so the project is cleared and RadioButton1 is
        ' forced.
        RadioButton1.Checked = True
        S_budget.Text = "0,00"
        If IsNt(C_Conto) Then Saldo1.Text = "0,00" Else Saldo1.Text = FormatNumber(SaldoPdC(C_Conto, C_Contatto), 2)
    End Sub

    Private Sub RadioButton2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton2.Click
        ' A click that leaves the option unchecked falls back to ledger groups. Focus then goes to
        ' the project when needed, otherwise to the account.
        If Not RadioButton2.Checked Then RadioButton1.Checked = True
        If RadioButton2.Checked Then DcProgetto.Focus() Else DCBItem.Focus()
    End Sub

    Private Sub RadioButton3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton3.Click
        If Not RadioButton3.Checked Then RadioButton1.Checked = True
        If RadioButton3.Checked Then DcProgetto.Focus() Else DCBItem.Focus()
    End Sub

    ' The account list depends on the kind chosen, so choosing income accounts clears the account.
    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton2.CheckedChanged
        ' Both statements after the colon run only when the button is checked.
        If RadioButton2.Checked Then C_Conto = 0 : DCBItem.Text = ""
    End Sub

    Private Sub DcProgetto_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles DcProgetto.Enter
        ' In ledger-group mode the project is cleared and focus skips to the account, since those
        ' accounts need no project.
        If RadioButton1.Checked Then C_Progetto = 0 : DCBItem.Focus()
        If Not IsNt(C_Progetto) Then DcProgetto.Text = CaricaValore("Progetti", "titolobreve", "id", C_Progetto)
        ' The whole text is selected, so typing replaces it.
        DcProgetto.Select(0, Len(DcProgetto.Text))
    End Sub

End Class
