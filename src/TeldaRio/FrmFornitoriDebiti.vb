' Form code that records a supplier's payable in fornitoridebiti with its instalments in
' fornitoripagamenti, and can wipe and rebuild all schedule data for one supplier. Salvataggio
' checks the typed fields, writes or updates the header row, re-reads its iddebito, then writes
' one instalment and recounts NrRate over every instalment of that debt before Azzera clears the
' form. The module-level ids C_Debito, C_transazione, C_Pagamento and C_Rata carry the record
' being edited through these steps. Command6_Click deletes the supplier's rows from the schedule
' tables and replays AggiornaScadenziari over its later ledger transactions, moving ProgressBar1
' with P and PP.
Imports ADODB

Partial Friend Class FrmFornitoriDebiti
    Inherits System.Windows.Forms.Form

    Public WithEvents Check1 As System.Windows.Forms.CheckBox
    Public WithEvents RataNr As System.Windows.Forms.TextBox
    Public WithEvents NrRate As System.Windows.Forms.TextBox
    Public WithEvents ImpScadenze As System.Windows.Forms.TextBox
    Public WithEvents TotaleFattura As System.Windows.Forms.TextBox
    Public WithEvents SaldoFattura As System.Windows.Forms.TextBox
    Public WithEvents Descrizione As System.Windows.Forms.TextBox
    Public WithEvents DataEmissione As System.Windows.Forms.TextBox
    Public WithEvents FatturaNr As System.Windows.Forms.TextBox
    Public WithEvents DataScadenza As System.Windows.Forms.TextBox
    Public WithEvents ImportoRata As System.Windows.Forms.TextBox
    Public WithEvents DcConPag As System.Windows.Forms.ComboBox
    Public WithEvents DcPn As System.Windows.Forms.ComboBox
    Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Private WithEvents ShowAllLabel As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' C_Debito, C_transazione and C_Rata identify the header, ledger transaction and instalment
    ''' being edited, and Azzera zeroes them after each save; C_Pagamento is the payment term
    ''' written to both tables; P is the progress step per row and PP the bar position in
    ''' Command6_Click.
    ''' </summary>
    Dim C_Debito, C_transazione, C_Pagamento, C_Rata, PP, P As Double
    ''' <summary>
    ''' Saves the payable header and then one instalment for it. Errore tells the caller whether the
    ''' required-field checks or a database error stopped the save.
    ''' </summary>
    Private Sub Salvataggio()

        ' Each required field is checked in turn, and the first empty one sets Errore, shows
        ' S_NonCompleto and takes focus, so only one missing field is reported per attempt.
        If IsNothing.IsNt(ImportoRata.Text) = True Then
            Errore = True
            MsgBox(S_NonCompleto)
            ImportoRata.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(DataScadenza.Text) = True Then
            Errore = True
            MsgBox(S_NonCompleto)
            DataScadenza.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(DataEmissione.Text) = True Then
            Errore = True
            MsgBox(S_NonCompleto)
            DataEmissione.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(Descrizione.Text) = True Then
            Errore = True
            MsgBox(S_NonCompleto)
            Descrizione.Focus()
            Exit Sub
        End If
        ' A missing C_transazione sends focus to DcPn.
        If IsNothing.IsNt(C_transazione) = True Then
            Errore = True
            MsgBox(S_NonCompleto)
            DcPn.Focus()
            Exit Sub
        End If
        Errore = False
        On Error Resume Next
        With rrcd1
            ' With no current C_Debito a new fornitoridebiti row is appended; otherwise the row
            ' with that iddebito is opened for editing under a pessimistic lock.
            If IsNothing.IsNt(C_Debito) = True Then
                sql = " select * from fornitoridebiti"
                .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                .AddNew()
            Else
                sql = " select * from fornitoridebiti where iddebito = " & C_Debito
                .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                .Fields("idtransazione").Value = C_transazione
            End If
            ' When no payment term is set on the form, the one stored on the supplier's contatti
            ' row is used.
            If IsNothing.IsNt(C_Pagamento) = False Then
                .Fields("IDPagamento").Value = C_Pagamento
            Else
                .Fields("IDPagamento").Value = CaricaValore("contatti", "idPagamento", "idcontatto", Id_Fornitore)
            End If
            .Fields("IdProgetto").Value = CaricaValore("Partitadoppia", "IdProgetto", "idtransazione", C_transazione)
            ' CaricaValore gives a blank for a 0, which IDPagamento and IdProgetto above can't
            ' take, so they keep their value. From here on a failed write stops the save and is
            ' reported.
            On Error GoTo ErroreSalvataggio
            .Fields("idtransazione").Value = C_transazione
            .Fields("DataEmissione").Value = DataEmissione.Text
            ' The registration date and, below, ImportoDebito come from the Partitadoppia row of
            ' the chosen transaction, not from the form fields.
            .Fields("DataRegistrazione").Value = CaricaValore("Partitadoppia", "datatransazione", "idtransazione", C_transazione)
            .Fields("NumeroFattura").Value = FatturaNr.Text
            .Fields("idFornitore").Value = Id_Fornitore
            .Fields("ImportoDebito").Value = CaricaValore("Partitadoppia", "europrelievi", "idtransazione", C_transazione)
            .Fields("descrizione").Value = Descrizione.Text
            ' Bloccata and Riba are stored as 0 or 1: 0 is written first, then 1 when Check1 is
            ' ticked or Riba reports true for C_Pagamento.
            .Fields("Bloccata").Value = 0
            If Check1.CheckState = CheckState.Checked Then
                .Fields("Bloccata").Value = 1
            End If
            .Fields("Riba").Value = 0
            If Riba(C_Pagamento) = True Then .Fields("Riba").Value = 1
            .Update(Type.Missing, Type.Missing)
            .Close()
            ' The header is reopened by idtransazione to learn its iddebito, which is not known in
            ' advance for a newly added row; the instalment and the NrRate update below need it.
            .Open(" select * from fornitoridebiti where idtransazione = " & C_transazione, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            C_Debito = .Fields("idDebito").Value
            .Close()

        End With
        With rrcd1
            ' With no C_Rata a new fornitoripagamenti row is added and linked to the header,
            ' transaction and supplier; otherwise the existing instalment with that id is edited.
            If IsNothing.IsNt(C_Rata) = True Then
                sql = " select * from fornitoripagamenti"
                rrcd1.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                rrcd1.AddNew()
                On Error Resume Next
                rrcd1.Fields("idDebito").Value = C_Debito
                rrcd1.Fields("idtransazione").Value = C_transazione
                rrcd1.Fields("idFornitore").Value = Id_Fornitore
                rrcd1.Fields("NrRate").Value = NrRate.Text
                rrcd1.Fields("iddata").Value = DataEmissione.Text
            Else
                sql = " select * from fornitoripagamenti where id = " & C_Rata
                rrcd1.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                rrcd1.MoveFirst()
                .Fields("idtransazione").Value = C_transazione
            End If
            ' An empty instalment number defaults to 1, so the first save of a debt creates
            ' instalment 1.
            If IsNothing.IsNt(RataNr.Text) = True Then RataNr.Text = "1"
            .Fields("RataNr").Value = RataNr.Text
            If IsNothing.IsNt(C_Debito) = False Then .Fields("idDebito").Value = C_Debito
            On Error GoTo ErroreSalvataggio
            .Fields("DataPagamento").Value = DataScadenza.Text
            .Fields("ImportoPagamento").Value = ImportoRata.Text
            .Fields("ImportoPagato").Value = 0
            .Fields("IDPagamento").Value = C_Pagamento
            .Fields("Note").Value = Descrizione.Text
            .Fields("NumeroFattura").Value = FatturaNr.Text
            .Fields("Bloccata").Value = 0
            If Check1.CheckState = CheckState.Checked Then
                .Fields("Bloccata").Value = 1
            End If
            .Update(Type.Missing, Type.Missing)
            .Close()
            ' Bloccata is then applied to every instalment of the debt: all are cleared, then all
            ' set when Check1 is ticked, so the check box governs the whole debt and not just this
            ' row.
            EseguiSqlComm("update fornitoripagamenti set bloccata = 0 where iddebito = " & C_Debito)
            If Check1.CheckState = CheckState.Checked Then EseguiSqlComm("update fornitoripagamenti set bloccata = 1 where iddebito = " & C_Debito)

        End With

        ' NrRate is recounted from the stored instalments and written back to each of them; for
        ' example, adding a third instalment to a debt with two makes NrRate 3 on all three rows.
        ' count(rataNr) skips rows whose RataNr is null.
        sql = " select count(rataNr) as NumeroRate from fornitoripagamenti where idDebito = " & C_Debito
        rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()
        NrRate.Text = rrcd0.Fields("NumeroRate").Value
        sql = "Update fornitoripagamenti set nrrate = " & NrRate.Text & " where idDebito = " & C_Debito
        EseguiSqlComm(sql)
        Close_rrcd()
        ' RataNr is made editable again with its background restored, before Azzera empties the
        ' form for the next entry.
        RataNr.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
        RataNr.Enabled = True
        RataNr.ReadOnly = False
        Azzera()
        Exit Sub
ErroreSalvataggio:
        ' A failed write is reported and the form keeps what was typed, so it is not cleared as if
        ' saved.
        Errore = True
        MsgBox(Err.Description)
        ' Resume Chiudi clears the error, then any pending edit is cancelled and the recordsets
        ' closed; Azzera is not reached on this path.
        Resume Chiudi
Chiudi:
        On Error Resume Next
        rrcd1.CancelUpdate()
        Close_rrcd()
    End Sub
    ''' <summary>
    ''' Clears the entry fields, sets the amount boxes to zero, zeroes C_Debito, C_Rata and
    ''' C_transazione, unticks Check1 and lets Calcola_Saldi recompute the balances from that empty
    ''' state.
    ''' </summary>
    Private Sub Azzera()
        DataEmissione.Text = ""
        DataScadenza.Text = ""
        RataNr.Text = ""
        NrRate.Text = ""
        FatturaNr.Text = ""
        ImportoRata.Text = FormatNumber(0, 2)
        TotaleFattura.Text = FormatNumber(0, 2)
        SaldoFattura.Text = FormatNumber(0, 2)

        ImpScadenze.Text = "0,00"
        TotaleFattura.Text = "0,00"

        SaldoFattura.Text = "0,00"
        Descrizione.Text = ""
        C_Debito = 0
        C_Rata = 0
        C_transazione = 0
        DcConPag.Text = ""
        DcPn.Text = ""
        Check1.CheckState = CheckState.Unchecked
        Calcola_Saldi()
        On Error Resume Next
        On Error Resume Next
    End Sub
    ''' <summary>
    ''' Shows Partitario and the frmFornitoriDebitiRate form, hiding this form rather than closing
    ''' it so its instance stays loaded.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Partitario.Visible = True
        LoadForm("frmFornitoriDebitiRate", True)
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Wipes every schedule row of the current supplier and rebuilds from the ledger; the
    ''' confirmation defaults to No, so pressing Enter cancels.
    ''' </summary>
    Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
        If MsgBox(S_Sicuro + vbCrLf + S_Distrugge(), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' Rows in seven tables keyed by Id_Fornitore, with ScadenziarioChiuso keyed by idcontatto,
        ' are deleted before the rebuild.
        EseguiSqlComm("delete from fornitoripagamenti where idfornitore = " & Id_Fornitore)
        EseguiSqlComm("delete from fornitoridebiti where idfornitore = " & Id_Fornitore)
        EseguiSqlComm("delete from Clienticrediti where idfornitore = " & Id_Fornitore)
        EseguiSqlComm("delete from clientiincassi where idfornitore = " & Id_Fornitore)
        EseguiSqlComm("delete from FornitoriRatePagamenti where idfornitore = " & Id_Fornitore)
        EseguiSqlComm("delete from ClientiRateIncassi where idfornitore = " & Id_Fornitore)
        EseguiSqlComm("delete from ScadenziarioChiuso where  idcontatto= " & Id_Fornitore)
        ' The query picks the supplier's Partitadoppia transactions dated after F_DataBilancio,
        ' only when its contatti row has an idtipoanagrafica other than 1, 8, 6, 12 or 13, and
        ' only for transactions not listed in ScadenziarioChiuso.
        sql = "select P.numerotransazione, P.idsede, P.idcontatto from partitadoppia P"
        sql = sql & vbCrLf & " inner join contatti C on P.idcontatto = C.idcontatto"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " p.idcontatto  = " & Id_Fornitore
        sql = sql & vbCrLf & " and  Exists (Select idcontatto from contatti where idcontatto = p.idcontatto and NOT ("
        sql = sql & vbCrLf & "   idtipoanagrafica = 1 "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 8   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 6   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 12   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 13   "
        sql = sql & vbCrLf & "  )"
        sql = sql & vbCrLf & "  )"
        sql = sql & vbCrLf & " and datatransazione > " & StringaData(F_DataBilancio)
        sql = sql & vbCrLf & " and not exists (select numerotransazione from ScadenziarioChiuso"
        sql = sql & vbCrLf & " where numerotransazione = p.numerotransazione and idsede = p.idsede and idcontatto=p.idcontatto)"

        On Error GoTo L0
        rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        With rrcd0
            ' The step P is computed only when rows exist, so RecordCount is never zero in the
            ' division; a Maximum of 100 over 8 rows gives P = 12.5.
            If .EOF = False Then
                ProgressBar1.Visible = True
                .MoveLast()
                P = 0
                PP = 0
                P = ProgressBar1.Maximum / .RecordCount
                .MoveFirst()
            End If
        End With

        Dim Tran, Sede As Object
        ' Each transaction number is handed with its idsede to AggiornaScadenziari, one row at a
        ' time.
        Do Until rrcd0.EOF
            Tran = rrcd0.Fields("numerotransazione").Value
            Sede = rrcd0.Fields("idsede").Value
            AggiornaScadenziari(Tran, Sede, False)
            rrcd0.Fields("idsede").Value = Sede
            rrcd0.Fields("numerotransazione").Value = Tran

            ' PP wraps to 0 before it would pass Maximum, so the bar restarts instead of going
            ' past its end; with P = 12.5 and a Maximum of 100 the values run 12.5, 25 up to 100,
            ' then 12.5 again.
            If P + PP > ProgressBar1.Maximum Then PP = 0
            PP = PP + P
            ProgressBar1.Value = PP
            rrcd0.MoveNext()
        Loop
        ' After the loop the bar is hidden and the form cleared and resized; on a database error
        ' L0 only shows the message.
        ProgressBar1.Visible = False
        Close_rrcd()
        Azzera()
        Ridimensiona()
        Exit Sub
L0:
        MsgBox(Err.Description)

    End Sub
    ''' <summary>
    ''' Starts a fresh entry: clears the form, recomputes the balances and returns focus to DcPn to
    ''' choose a transaction, ignoring any error from Ridimensiona.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Azzera()
        Calcola_Saldi()
        On Error Resume Next
        Ridimensiona()
        DcPn.Focus()
    End Sub
End Class
