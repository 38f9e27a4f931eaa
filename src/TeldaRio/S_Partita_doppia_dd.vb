' Posts two-row journal entries: a header account, contact and project handed over through the
' shared C_conto_2, C_fornitore_2 and C_progetto_2, against an account and contact picked here.
' Load fills the lookup combos once, and each showing with a project fills the header and the
' account list. The Enter key walks through the dates and amounts, and the selection handlers keep
' C_Conto, C_Contatto, C_Valuta and C_descrizione in step with the combos. Command1_Click
' validates those fields, then Aggiorna takes a new transaction number and has ScriviRiga write
' the header row and the counter row into one open recordset. Closing the form clears the shared
' header so the next caller must set it again.
Option Strict Off
Option Explicit On

Imports ADODB

''' <summary>
''' Counter-entries of a credit (Avere): s_Partita_doppia_Avere hands over the header account,
''' contact and project (C_conto_2, C_fornitore_2, C_progetto_2) and the dates; each posting here
''' credits the header and debits the account and contact chosen on this form, one transaction
''' number for both rows. The debit-side twin is S_Partita_doppia_aa.
''' </summary>
Friend Class S_Partita_doppia_dd
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Currency id of the posting; 1001 is the default, and for it the original amount is taken
    ''' from the euro field.
    ''' </summary>
    Dim C_Valuta As Double
    ''' <summary>
    ''' Account id of the counter-entry; Prepara_inserimento resets it to 0, and Command1_Click's
    ''' IsNt check then refuses to post.
    ''' </summary>
    Dim C_Conto As Double
    Dim C_Contatto As Double
    ''' <summary>
    ''' Kept across postings: Prepara_inserimento never clears it, and it only changes when the
    ''' combo holds something other than blank or "Seleziona", so a blank description reuses the
    ''' previous one.
    ''' </summary>
    Dim C_descrizione As String
    ''' <summary>
    ''' Filled in by Formatta_data and read back right after the call in Data_KeyPress.
    ''' </summary>
    Private valida As Boolean
    Private Val_Data As String

    Private Sub CaricaDcBitem()
        ' Option10 lists the project's accounts by report code, Option11 by name; the default adds
        ' the common project 101.
        sql = "SELECT Idconto, "
        If Option10.Checked Then
            ' Option10 shows report code first and reads a single project, project 101 when none
            ' is handed over; unlike the other two lists it keeps accounts whose report code ends
            ' in ".0".
            sql = sql & " ContoReport + ' ' + NomeConto as NomeConto From conti where idprogetto = " & IIf(IsNt(C_progetto_2), 101, C_progetto_2)
            sql = sql & " ORDER BY ContoReport + ' ' + NomeConto"
        ElseIf Option11.Checked Then
            sql = sql & " NomeConto + ' ' + ContoReport as NomeConto From conti where idprogetto = " & IIf(IsNt(C_progetto_2), 101, C_progetto_2)
            sql = sql & " and not (contoreport like '%.0') ORDER BY NomeConto + ' ' + ContoReport"
        Else
            sql = sql & " NomeConto + ' ' + ContoReport as NomeConto From conti where ((idprogetto = 101)"
            ' Without a project only project 101's accounts are listed.
            If IsNt(C_progetto_2) = False Then sql = sql & " or (idprogetto = " & C_progetto_2 & ")"
            sql = sql & ") and not (contoreport like '%.0') ORDER BY NomeConto + ' ' + ContoReport"
        End If
        ' The list shows NomeConto and returns idconto as SelectedValue.
        CaricaCB(DCBItem, sql, "NomeConto", "idconto")
        ' Reselects the current account after a reload; a failing lookup leaves the text as it is.
        On Error Resume Next
        DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_Conto)
    End Sub

    Private Sub S_Partita_doppia_dd_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Every step below runs even if an earlier one fails.
        On Error Resume Next
        Label21.Text = "Inserimento contropartite in Dare"
        CaricaCB(DcProgetto, "SELECT ID, titolobreve From progetti where chiuso=0 or chiuso is null ORDER BY Titolobreve", "TitoloBreve", "id")
        CaricaCB(DataCombo1, "SELECT description from descrizione order by description", "description", "description")
        CaricaCB(DataCombo2, "SELECT IdContatto, NomeSocietà as nomesocietà From contatti ORDER BY NomeSocietà", "nomesocietà", "idcontatto")
        CaricaCB(ComboSedeAmm, "Select * from elencosedi order by città", "Città", "idsede")
        CaricaCB(ComboSede, "Select * from elencosedi order by città", "Città", "idsede")
        CaricaCB(DataCombo4, StrCaricaValute, "descrizione", "id")
        ' A currency handed over in Id_Valuta wins; otherwise 1001.
        If IsNt(Id_Valuta) = False Then C_Valuta = Id_Valuta
        If IsNt(C_Valuta) Then C_Valuta = 1001
        DataCombo4.Text = CaricaValore("Valute", "descrizione", "id", C_Valuta)
        ' Amounts start at zero in comma-decimal form, matching the format the amount boxes
        ' expect.
        account.Text = "0,00"
        accountE.Text = "0,00"
        Prepara_inserimento()
    End Sub

    ' Each time s_Partita_doppia_Avere hands over a header, before it fills the dates.
    Private Sub S_Partita_doppia_dd_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Without a handed-over project the header and account list are not refreshed.
        If Me.Visible And IsNt(C_progetto_2) = False Then VisualizzaTesta()
    End Sub

    ' The header: the account and contact credited, shown by name; the project stays locked for
    ' cost accounts tied to a project other than 101, as in the debit twin.
    Private Sub VisualizzaTesta()
        On Error Resume Next
        CaricaDcBitem()
        Conto_Addebitato.Text = CaricaValore("conti", "nomeconto", "idconto", C_conto_2)
        ' When the header has a contact, its name replaces the account name.
        If IsNt(C_fornitore_2) = False Then Conto_Addebitato.Text = CaricaValore("Contatti", "nomesocietà", "idcontatto", C_fornitore_2)
        DcProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_progetto_2)
        DcProgetto.Enabled = Not (F_EconomicoCosto(C_conto_2) = True And Progetto_Collegato(C_conto_2) <> 101)
        ' The invoice date defaults to the report date only when blank.
        If IsNt(DataFattura.Text) Then DataFattura.Text = Data_report.Text
    End Sub

    Private Sub Prepara_inserimento()
        ' Clears only the per-posting choice: dates, description, Ref_Nr and currency stay for the
        ' next posting.
        C_Conto = 0
        C_Contatto = 0
        DCBItem.Text = "Seleziona"
        DataCombo2.Text = ""
        NumeroFattura.Text = ""
    End Sub

    Private Sub DcProgetto_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DcProgetto.SelectionChangeCommitted
        If DcProgetto.SelectedValue Is Nothing Then Exit Sub
        ' Changes the shared project, so the account list, the balances and every row written
        ' afterwards use it until the form closes.
        C_progetto_2 = DcProgetto.SelectedValue
        CaricaDcBitem()
        DCBItem.Focus()
    End Sub

    Private Sub Data_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data.KeyPress, Data_report.KeyPress, DataFattura.KeyPress
        ' Only Enter acts; typing is left alone.
        If Asc(eventArgs.KeyChar) <> 13 Then Exit Sub
        Dim Casella As TextBox = eventSender
        If IsNt(Casella.Text) Then Exit Sub
        Val_Data = Casella.Text
        Formatta_data(Val_Data, valida)
        If valida = False Then
            ' An invalid date is selected for retyping and focus stays.
            Casella.SelectAll()
            Exit Sub
        End If
        Casella.Text = Val_Data
        If Casella Is Data Then
            ' The report date follows the transaction date, as in the debit twin.
            Data_report.Text = Data.Text
            Data_report.Focus()
        ElseIf Casella Is Data_report Then
            ' The transaction date is checked when leaving the report date, since Data_report is
            ' filled from it.
            If ControllaDate(CDate(Data.Text)) = False Then
                MsgBox(S_WrongDate, MsgBoxStyle.Critical)
                Data.Focus()
                Exit Sub
            End If
            If IsNt(DataFattura.Text) Then DataFattura.Text = Val_Data
            DCBItem.Focus()
        Else
            ' Enter on the invoice date moves to Ref_Nr.
            Ref_Nr.Focus()
        End If
    End Sub

    Private Sub DCBitem_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCBItem.SelectionChangeCommitted
        If DCBItem.SelectedValue Is Nothing Then Exit Sub
        C_Conto = DCBItem.SelectedValue
        ' Shows the account's balance within the current project.
        Saldo1.Text = FormatNumber(Speso_budget(0, C_Conto, C_progetto_2, 0, 0), 2)
        ' Accounts that need no contact skip straight to the description.
        If IdContoLeggi(C_Conto) = False Then
            C_Contatto = 0
            DataCombo2.Text = ""
            DataCombo1.Focus()
        Else
            DataCombo2.Focus()
        End If
    End Sub

    Private Sub DataCombo2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo2.Enter
        ' No contact list until an account is chosen.
        If IsNt(C_Conto) Then Exit Sub
        ' Accounts tied to a kind of contact list only those contacts.
        sql = "SELECT IdContatto, NomeSocietà as nomesocietà From contatti"
        ' The text from F_IdTipo is placed right after the FROM clause, before ORDER BY.
        If IdContoLeggi(C_Conto) = True Then sql = sql & F_IdTipo(C_Conto)
        sql = sql & vbCrLf & " ORDER BY NomeSocietà"
        CaricaCB(DataCombo2, sql, "nomesocietà", "idcontatto")
        ' Keeps the chosen contact shown after reloading the list.
        If IsNt(C_Contatto) = False Then DataCombo2.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)
    End Sub

    Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo2.SelectionChangeCommitted
        If DataCombo2.SelectedValue Is Nothing Then Exit Sub
        C_Contatto = DataCombo2.SelectedValue
        ' A contact brings its own group account.
        C_Conto = IdGruppoRiLeggi(C_Contatto)
        DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_Conto)
        ' Saldo1 now shows the contact's balance instead of the account's.
        Saldo1.Text = FormatNumber(Speso_budget(C_Contatto, 0, 0, 0, 0), 2)
        DataCombo1.Focus()
    End Sub

    Private Sub DataCombo2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo2.KeyUp
        If eventArgs.KeyCode = Keys.Delete Then
            ' Delete drops the contact so accounts that don't need one can post.
            C_Contatto = 0
            DataCombo2.Text = ""
        End If
        ' F8 searches the typed text in the name or badge.
        If eventArgs.KeyCode = Keys.F8 Then
            ' The typed text passes through Controlla_Likestringa before it is placed in both LIKE
            ' patterns.
            sql = "SELECT IdContatto, NomeSocietà as nomesocietà From contatti where nomesocietà like '%" & Controlla_Likestringa(DataCombo2.Text) & "%' "
            sql = sql & " or badge like '%" & Controlla_Likestringa(DataCombo2.Text) & "%' ORDER BY NomeSocietà"
            CaricaCB(DataCombo2, sql, "nomesocietà", "idcontatto")
        End If
    End Sub

    Private Sub DataCombo1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo1.Leave
        ' Same rule as Command1_Click applies before posting.
        If IsNt(DataCombo1.Text) = False And DataCombo1.Text <> "Seleziona" Then C_descrizione = DataCombo1.Text
    End Sub

    Private Sub DataCombo4_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo4.SelectionChangeCommitted
        If DataCombo4.SelectedValue Is Nothing Then Exit Sub
        C_Valuta = DataCombo4.SelectedValue
        account.Focus()
    End Sub

    Private Sub Account_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles account.KeyPress, accountE.KeyPress
        If Asc(eventArgs.KeyChar) <> 13 Then Exit Sub
        Dim Casella As TextBox = eventSender
        ' A non-numeric amount leaves the text unchanged and focus stays.
        If IsNumeric(Casella.Text) = False Then Exit Sub
        Dim t As String = Casella.Text
        ' Normalises the decimal separator before formatting to two decimals.
        ControllaVirgola(t)
        Casella.Text = FormatNumber(t, 2)
        If Casella Is account Then
            ' The euro amount is the original one converted at the report date.
            On Error Resume Next
            ' Converted by currency description and report date; if either is not usable, the euro
            ' box keeps its value.
            accountE.Text = FormatNumber(F_CambioInforEuro(CDec(account.Text), CDate(Data_report.Text), DataCombo4.Text), 2)
            accountE.Focus()
        Else
            ' Enter on the euro amount moves to the post button.
            Command1.Focus()
        End If
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If IsNt(C_Valuta) Then
            MsgBox(S_WrongData)
            DataCombo4.Focus()
            Exit Sub
        End If
        If IsNt(C_Conto) Then
            MsgBox(S_MancaConto)
            DCBItem.Focus()
            Exit Sub
        End If
        ' An account that needs a contact but has none returns focus to the contact box without a
        ' message.
        If IdContoLeggi(C_Conto) = True And IsNt(C_Contatto) Then
            DataCombo2.Focus()
            Exit Sub
        End If
        ' The euro amount may be negative; ScriviRiga moves it to the opposite side.
        If IsNumeric(accountE.Text) = False OrElse CDec(accountE.Text) = 0 Then
            MsgBox(S_WrongAmount, MsgBoxStyle.Critical)
            accountE.Focus()
            Exit Sub
        End If
        ' Only currencies other than 1001 need their own original amount.
        If C_Valuta <> 1001 And (IsNumeric(account.Text) = False OrElse CDec(account.Text) = 0) Then
            MsgBox(S_WrongAmount, MsgBoxStyle.Critical)
            account.Focus()
            Exit Sub
        End If
        ' The same account and contact can't be both sides of the entry.
        If C_Conto = C_conto_2 And C_Contatto = IIf(IsNt(C_fornitore_2), 0, C_fornitore_2) Then
            MsgBox(S_WarnAccContraAcc)
            DCBItem.Focus()
            Exit Sub
        End If
        If IsDate(Data.Text) = False Or IsDate(Data_report.Text) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data.Focus()
            Exit Sub
        End If
        If ControllaDate(CDate(Data.Text)) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data.Focus()
            Exit Sub
        End If
        ' Read again in case focus never left the description combo.
        If IsNt(DataCombo1.Text) = False And DataCombo1.Text <> "Seleziona" Then C_descrizione = DataCombo1.Text

        Me.Cursor = Cursors.WaitCursor
        Aggiorna()
        Me.Cursor = Cursors.Default
        ' After posting, the amounts and the account choice are cleared, but dates and description
        ' are kept.
        account.Text = "0,00"
        accountE.Text = "0,00"
        Prepara_inserimento()
        DCBItem.Focus()
    End Sub

    ''' <summary>
    ''' Writes both rows under one new transaction number (AggiornaProgressivoPrimaNota): the header
    ''' in Avere, the counter-entry in Dare, then refreshes the schedules of the transaction.
    ''' </summary>
    Private Sub Aggiorna()
        Dim NUMEROTRANSAZIONE As Double
        On Error GoTo Gestione_errore
        ' Fills NUMEROTRANSAZIONE with the new number shared by both rows.
        AggiornaProgressivoPrimaNota(NUMEROTRANSAZIONE)
        ' ScriviRiga adds rows to this recordset, so it must be open before both calls and closed
        ' after.
        rrcd4.Open("select * from partitadoppia where idtransazione = 0", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' Header first on the Avere side, then the counter-entry on the Dare side.
        ScriviRiga(C_conto_2, C_fornitore_2, False, NUMEROTRANSAZIONE)
        ScriviRiga(C_Conto, C_Contatto, True, NUMEROTRANSAZIONE)
        rrcd4.Close()
        AggiornaScadenziari(NUMEROTRANSAZIONE, Id_sedeglobale, False)
        Nr_record.Text = NUMEROTRANSAZIONE
        Exit Sub
Gestione_errore:
        ' Resume Next carries on with the statement after the one that failed, so later steps
        ' still run.
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ' One journal row: the amounts go to the Dare columns (depositi) or the Avere ones (prelievi).
    Private Sub ScriviRiga(ByVal Conto As Object, ByVal Contatto As Object, ByVal InDare As Boolean, ByVal NUMEROTRANSAZIONE As Double)
        Dim Importo, ImportoE, Tasso As Double
        ImportoE = CDec(accountE.Text)
        ' For currency 1001 the original amount equals the euro amount.
        Importo = IIf(C_Valuta = 1001, ImportoE, CDec(account.Text))
        ' A negative amount goes to the other side as a positive one.
        If ImportoE < 0 Then
            InDare = Not InDare
            ImportoE = -ImportoE
            Importo = -Importo
        End If
        With rrcd4
            .AddNew()
            .Fields("IdSedeAmm").Value = Id_SedeAmm
            .Fields("dataTransazione").Value = Data.Text
            .Fields("DataReport").Value = Data_report.Text
            .Fields("Description").Value = C_descrizione
            .Fields("Ref_Nr").Value = Ref_Nr.Text
            .Fields("IdValuta").Value = C_Valuta
            .Fields("idconto").Value = Conto
            .Fields("IdGruppo").Value = Conto_Collegato(Conto)
            ' A missing contact is stored as 0.
            .Fields("idContatto").Value = IIf(IsNt(Contatto), 0, Contatto)
            .Fields("IdProgetto").Value = C_progetto_2
            .Fields("IdProgettoAdmin").Value = 0
            .Fields("importodepositi").Value = IIf(InDare, Importo, 0)
            .Fields("importoprelievi").Value = IIf(InDare, 0, Importo)
            .Fields("eurodepositi").Value = IIf(InDare, ImportoE, 0)
            .Fields("europrelievi").Value = IIf(InDare, 0, ImportoE)
            ' Invoice number and date are written only when given.
            If IsNt(NumeroFattura.Text) = False Then .Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
            If IsDate(DataFattura.Text) Then .Fields("DataFattura").Value = DataFattura.Text
            .Fields("idsede").Value = Id_sedeglobale
            .Fields("numerotransazione").Value = NUMEROTRANSAZIONE
            ' The row is marked Definito when Check3 is ticked.
            .Fields("Definito").Value = (Check3.CheckState = CheckState.Checked)
            .Fields("Idpagamento").Value = 0
            .Fields("Correzione").Value = False
            .Fields("Spunta").Value = False
            .Fields("DValuta").Value = 0
            .Fields("AValuta").Value = 0
            ' Reporting amounts at the project's reporting rate for this currency and date.
            Tasso = F_TassoRendiconto(StringaValuta(C_Valuta), CDate(Data_report.Text), C_progetto_2)
            ' Reporting amounts are the original amounts times the rate: 200 in Dare at a rate of
            ' 0.5 gives Darerendiconto 100 and AvereRendiconto 0.
            .Fields("Darerendiconto").Value = .Fields("importodepositi").Value * Tasso
            .Fields("AvereRendiconto").Value = .Fields("importoprelievi").Value * Tasso
            .Fields("IsoValuta").Value = F_ValutaIso(F_ValutaReport(C_progetto_2))
            ' Stores the inverse rate: 0.5 becomes 2.
            .Fields("TassoCambio").Value = 1 / Tasso
            .Update()
        End With
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ' Starts a fresh entry but keeps the dates, currency and project.
        Prepara_inserimento()
        DataCombo1.Text = ""
        Ref_Nr.Text = ""
        account.Text = "0,00"
        accountE.Text = "0,00"
        ' Clears the transaction number shown for the last posting.
        Nr_record.Text = ""
        DCBItem.Focus()
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        ' Zeroing Id_Valuta makes the next opening fall back to currency 1001 unless a caller sets
        ' one.
        Id_Valuta = 0
        Me.Close()
    End Sub

    Private Sub Option_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option10.CheckedChanged, Option11.CheckedChanged, Option12.CheckedChanged
        ' Both the option turning off and the one turning on raise this event; only the checked
        ' one reloads the list.
        If eventSender.Checked Then CaricaDcBitem()
    End Sub

    Private Sub S_Partita_doppia_dd_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' The header selection is cleared so the next opening starts without it.
        C_conto_2 = 0
        C_fornitore_2 = 0
        C_progetto_2 = 0
        Back_Form()
    End Sub
End Class
