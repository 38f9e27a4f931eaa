' Drives data entry for one IVA registration on this form. Enter or Tab and list commits in the
' section, IVA treatment, project, account, payment and description controls move focus along a
' fixed path and fill shared fields such as Sezionale_Iva, C_traiva, C_tipo, C_Progetto, C_Conto
' and C_Pagamento. VisualizzaTrattamentoIva turns C_traiva into the displayed rate and deduction,
' and C_tipo decides whether the project step is skipped. Command1_Click validates the balance and
' date, takes a document number and a transaction number, writes them into the NomeTemp rows,
' posts them and updates partitadoppia and the schedules. It then empties the temporary tables and
' resets the form for the next entry.
Partial Friend Class I_Iva
    Inherits System.Windows.Forms.Form
    Private Sub DCSezionale_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCSezionale.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Only Enter (13) or Tab (9) advance the entry; other keys are left to normal typing.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNothing.IsNt(Sezionale_Iva) = False Then
                ' The shown text joins the first two characters of the section id, a space and the
                ' description, so id 12345 with description "Acquisti" reads "12 Acquisti".
                Dim S As String = CaricaValoriControlli.CaricaValore("ivasezionale", "LEFT(CAST(id AS NVARChar(18)), 2) + ' ' + descrizione  as descrizione", "id", Sezionale_Iva)
                DCSezionale.Text = S
                ' CaricaDataReg must run first, because the check below compares the date it
                ' proposes.
                CaricaDataReg()
                ' A proposed date earlier than C_DataDef moves to the first day of the following
                ' month, so 15/03 becomes 01/04. DateSerial rolls month 13 into January of the
                ' next year.
                If Data.Text < C_DataDef Then Data.Text = DateSerial(Year(C_DataDef), Month(C_DataDef) + 1, 1)
                Data.Enabled = True
                Data.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Proposes the next registration date from the section's last purchase or sales dates and
    ''' stores it in both Data.Text and Data_definitiva. A missing section row, or a Tipoiva outside
    ''' A, AR, V, VR and VD, leaves both unchanged.
    ''' </summary>
    Private Sub CaricaDataReg()
        TblInput = " select UltimaDataAcquisti,UltimaDataAcquistir, UltimaDatavendite, UltimaDatavenditer from ivasezionale where id = " & Sezionale_Iva
        ' rrcd0 is a shared recordset, so it is closed at the end of this method before any other
        ' code reopens it.
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF = False Then
            If Tipoiva = "A" Or Tipoiva = "AR" Then
                ' When the first date is later, it is proposed unchanged. Otherwise the proposal
                ' is the day after the "r" date, and DateSerial rolls day 32 over, so 31/01 gives
                ' 01/02.
                If rrcd0.Fields("UltimaDataAcquisti").Value > rrcd0.Fields("UltimaDataAcquistir").Value Then
                    Data.Text = rrcd0.Fields("UltimaDataAcquisti").Value
                    Data_definitiva = Data.Text
                Else
                    Data.Text = DateSerial(Year(rrcd0.Fields("UltimaDataAcquistir").Value), Month(rrcd0.Fields("UltimaDataAcquistir").Value), 1 + DateAndTime.Day(rrcd0.Fields("UltimaDataAcquistir").Value))
                    Data_definitiva = Data.Text
                End If
            ElseIf Tipoiva = "V" Or Tipoiva = "VR" Or Tipoiva = "VD" Then
                If rrcd0.Fields("UltimaDatavendite").Value > rrcd0.Fields("UltimaDatavenditer").Value Then
                    Data.Text = rrcd0.Fields("UltimaDatavendite").Value
                    Data_definitiva = Data.Text
                Else
                    Data.Text = DateSerial(Year(rrcd0.Fields("UltimaDatavenditer").Value), Month(rrcd0.Fields("UltimaDatavenditer").Value), 1 + DateAndTime.Day(rrcd0.Fields("UltimaDatavenditer").Value))
                    Data_definitiva = Data.Text
                End If
            End If
        End If
        rrcd0.Close()
    End Sub
    Private Sub VisualizzaTrattamentoIva()
        ' A failed lookup is skipped, so its field keeps the blank value set just below.
        On Error Resume Next

        Aliquota.Text = ""
        Detrazione.Text = ""
        TraIva.Text = ""
        ' Each column is read with a separate lookup on the IvaTrattamento row whose IdNum equals
        ' C_traiva.
        DCIvaTrattamento.Text = CaricaValoriControlli.CaricaValore("IvaTrattamento", "Descrizione", "IdNum", C_traiva)
        TraIva.Text = CaricaValoriControlli.CaricaValore("IvaTrattamento", "Sigla", "IdNum", C_traiva)
        C_tipo = CaricaValoriControlli.CaricaValore("IvaTrattamento", "Tipo", "IdNum", C_traiva)
        ' For tipo 3 to 5, the Aliquota box shows the Articolo value instead of a rate. Tipo 1
        ' blanks both boxes, and any other tipo shows the rate with two decimals, so 22 reads
        ' 22.00.
        If C_tipo > 2 And C_tipo < 6 Then
            Aliquota.Text = CaricaValoriControlli.CaricaValore("IvaTrattamento", "Articolo", "IdNum", C_traiva)
        ElseIf C_tipo = 1 Then
            Aliquota.Text = ""
            Detrazione.Text = ""
        Else
            Aliquota.Text = FormatNumber(CaricaValoriControlli.CaricaValore("IvaTrattamento", "Aliquota", "IdNum", C_traiva), 2)
        End If

        ' When DetrazioneIva is False, the stored Quotadetrazione is shown. Otherwise the
        ' deduction reads 0.00, except for tipo 1, which keeps both boxes blank.
        If CaricaValoriControlli.CaricaValore("IvaTrattamento", "DetrazioneIva", "IdNum", C_traiva) = False Then
            Detrazione.Text = FormatNumber(CaricaValoriControlli.CaricaValore("IvaTrattamento", "Quotadetrazione", "IdNum", C_traiva), 2)
        Else
            If C_tipo = 1 Then
                Aliquota.Text = ""
                Detrazione.Text = ""
            Else
                Detrazione.Text = FormatNumber(0, 2)
            End If
        End If
    End Sub
    Private Sub DCIvaTrattamento_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCIvaTrattamento.Enter
        ' A treatment cannot be chosen before the IVA type is set, so focus goes back to Combo4.
        If IsNothing.IsNt(Tipoiva) Then
            Combo4.Focus()
            Exit Sub
        End If
        TblInput = "SELECT IdNum, Sigla, Tipo, Articolo, Aliquota, Descrizione, DetrazioneIva, QuotaDetrazione"
        TblInput = TblInput & " From IvaTrattamento"
        ' Rows with IdNum 0 or 1 are not offered in the list.
        TblInput = TblInput & " where IdNum > 1 "
        TblInput = TblInput & " ORDER BY Sigla, IdNum, Articolo, Aliquota, Tipo, DetrazioneIva, QuotaDetrazione"
        ' The list shows the descrizione column and returns IdNum as SelectedValue.
        CaricaValoriControlli.CaricaCB(DCIvaTrattamento, TblInput, "descrizione", "IdNum")
        VisualizzaTrattamentoIva()
        On Error Resume Next
        With DCIvaTrattamento
            ' Selecting all the text lets typing replace the current treatment.
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub DCIvaTrattamento_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCIvaTrattamento.SelectionChangeCommitted
        'se torna nullo
        If DCIvaTrattamento.SelectedValue Is Nothing Then Exit Sub
        'prende il valore della lista
        C_traiva = CDbl(DCIvaTrattamento.SelectedValue)
        DCIvaTrattamento.Text = DCIvaTrattamento.GetItemText(DCIvaTrattamento.SelectedItem)
        ' A treatment value of 1 is reset to 0 and the fields are redrawn from that row, and focus
        ' stays here.
        If C_traiva = 1 Then
            C_traiva = 0
            VisualizzaTrattamentoIva()
        Else
            ' Refreshed first so the tipo test below uses the current treatment. Tipo above 10
            ' forces RadioButton1, which clears the project and goes straight to the account.
            VisualizzaTrattamentoIva()
            If C_tipo > 10 Then RadioButton1.Checked = True
            If RadioButton1.Checked = True Then
                C_Progetto = 0
                DCBItem.Focus()
            Else
                DcProgetto.Focus()
            End If
            VisualizzaTrattamentoIva()
        End If
    End Sub
    ''' <summary>
    ''' Follows the same path as the list commit, but it starts from the C_traiva already set, so
    ''' the display is refreshed before C_tipo is tested.
    ''' </summary>
    Private Sub DCIvaTrattamento_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCIvaTrattamento.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            If IsNothing.IsNt(C_traiva) = False Then
                VisualizzaTrattamentoIva()
                If C_traiva = 1 Then
                    C_traiva = 0
                    VisualizzaTrattamentoIva()
                Else
                    If C_tipo > 10 Then RadioButton1.Checked = True
                    If RadioButton1.Checked = True Then
                        C_Progetto = 0
                        DCBItem.Focus()
                    Else
                        DcProgetto.Focus()
                    End If
                    VisualizzaTrattamentoIva()
                End If
            End If
        End If
    End Sub
    Private Sub ComboBox1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBox1.Enter
        On Error Resume Next
        ' Shows the description of the payment condition stored in C_Pagamento each time the box
        ' gets focus.
        ComboBox1.Text = CaricaValoriControlli.CaricaValore("condizionipagamento ", "Descrizione", "Idpagamento", C_Pagamento)
        With ComboBox1
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub ComboBox1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            ' Enter or Tab only move on. C_Pagamento changes only through a committed selection.
            DataFattura.Focus()
        End If
    End Sub
    Private Sub ComboBox1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectionChangeCommitted
        'se torna nullo
        If ComboBox1.SelectedValue Is Nothing Then Exit Sub
        'prende il valore della lista
        C_Pagamento = CDbl(ComboBox1.SelectedValue)
        ComboBox1.Text = ComboBox1.GetItemText(ComboBox1.SelectedItem)
        DataFattura.Focus()
    End Sub
    Private Sub ComboBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyUp
        '********* Funzione che permette l'inserimento di una nuova riga al volo
        If e.KeyCode = Keys.F3 And e.Shift = 0 Then
            Ripeti = True
            Me.Cursor = Cursors.AppStarting
            TreatForms.LoadForm("CondizioniPagamento", True)
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub DCBItem_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DCBItem.KeyUp
        With DCBItem
            ' Delete clears both the text and C_Conto, so the later steps see no account.
            If e.KeyValue = Keys.Delete Then
                C_Conto = 0
                .Text = ""
            End If
        End With
    End Sub
    Private Sub DCBitem_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCBItem.SelectionChangeCommitted
        'se torna nullo
        If DCBItem.SelectedValue Is Nothing Then Exit Sub
        'prende il valore della lista
        C_Conto = DCBItem.SelectedValue
        DCBItem.Text = DCBItem.GetItemText(DCBItem.SelectedItem)
        If IsNothing.IsNt(C_Conto) = True Then Exit Sub
        ' With RadioButton1 checked, IdContoLeggi decides the next step. False clears C_Contatto
        ' and goes to the description, and True enables and focuses ComboBox2.
        If RadioButton1.Checked = True Then
            If IsNothing.IsNt(C_Conto) = False Then
                If Funzioni_leggi_conto_fornitori.IdContoLeggi(C_Conto) = False Then
                    C_Contatto = 0
                    Descrizione.Enabled = True
                    Descrizione.Focus()
                    Exit Sub
                Else
                    ComboBox2.Enabled = True
                    ComboBox2.Focus()
                End If
            End If
        Else
            Descrizione.Enabled = True
            Descrizione.Focus()
        End If
        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    Private Sub DCBitem_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Enter
        On Error Resume Next
        ' The account list is reloaded each time the box gets focus, before its text is selected.
        CaricaDcBitem()
        With DCBItem
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub DCBitem_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            ' With no account chosen, Enter or Tab go straight to ComboBox2.
            If IsNothing.IsNt(C_Conto) = True Then
                ComboBox2.Focus()
                Exit Sub
            End If
            If RadioButton1.Checked Then
                If IsNothing.IsNt(C_Conto) = False Then
                    If Funzioni_leggi_conto_fornitori.IdContoLeggi(C_Conto) = False Then
                        C_Contatto = 0
                        Descrizione.Enabled = True
                        Descrizione.Focus()
                        Exit Sub
                    Else
                        ComboBox2.Enabled = True
                        ComboBox2.Focus()
                    End If
                End If
            Else
                Descrizione.Enabled = True
                Descrizione.Focus()
            End If
        End If
    End Sub
    Private Sub DcProgetto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcProgetto.SelectionChangeCommitted
        'se torna nullo
        If DcProgetto.SelectedValue Is Nothing Then Exit Sub
        'prende il valore della lista
        C_Progetto = CDbl(DcProgetto.SelectedValue)
        DcProgetto.Text = DcProgetto.GetItemText(DcProgetto.SelectedItem)
        ' An unset currency defaults to 1001 before its description is shown.
        If IsNothing.IsNt(C_Valuta) Then C_Valuta = 1001
        DataCombo3.Text = CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", C_Valuta)
        ' The shown text is replaced by the project's titolobreve, overwriting the list text set
        ' above.
        DcProgetto.Text = CaricaValoriControlli.CaricaValore("progetti", "titolobreve", "id", C_Progetto)

        Me.Cursor = Cursors.Default
        DCBItem.Focus()
    End Sub
    Private Sub DcProgetto_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgetto.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            ' Focus moves on only when a project is set and RadioButton1 is unchecked; otherwise
            ' it stays here.
            If IsNothing.IsNt(C_Progetto) = False And RadioButton1.Checked = False Then
                If IsNothing.IsNt(C_Valuta) Then C_Valuta = 1001
                DataCombo3.Text = CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", C_Valuta)
                Me.Cursor = Cursors.Default
                DCBItem.Focus()
            End If
        End If
    End Sub
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim NumeredocumentoAssegnato As Double
        ' Errors are skipped until the validations are done. After the switch to Errore, a
        ' failing step of the posting shows the error and stops the posting.
        On Error Resume Next
        Ridimensiona()
        DataGrid1.Rows(0).Selected = True
        If IsNothing.IsNt(DataGrid1.Rows.Count) = True Then
            On Error Resume Next
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' Calcola_balance fills the total and balance boxes that the checks below read.
        Calcola_balance()
        ' When IsNt holds for both EuroDare and EuroAvere, the click ends without a message.
        If IsNothing.IsNt(EuroDare.Text) And IsNothing.IsNt(EuroAvere.Text) = True Then Exit Sub
        If IsNothing.IsNt(SaldoEuro.Text) = False And IsNothing.IsNt(Saldo.Text) = False Then
            MsgBox(S_WrongBalance)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' With Check3 checked, a deposit or withdrawal amount that has no euro counterpart blocks
        ' the posting.
        If Check3.CheckState = System.Windows.Forms.CheckState.Checked Then
            If IsNothing.IsNt(ImportoDepositi.Text) = False And IsNothing.IsNt(Eurodepositi.Text) = True Then
                MsgBox(S_WrongBalance)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            If IsNothing.IsNt(ImportoPrelievi.Text) = False And IsNothing.IsNt(Europrelievi.Text) = True Then
                MsgBox(S_WrongBalance)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If
        On Error GoTo Errore
        If IsNumeric(SaldoEuro.Text) = False Then
            MsgBox(S_WrongBalance, MsgBoxStyle.Critical)
            Data.Focus()
            Exit Sub
        End If
        If IsDate(Data.Text) = False Then
            Data.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        ElseIf Data.Text < Funzioni_datadefinitiva.F_DataEsercizio Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' The euro balance must be exactly zero; even 0.01 stops the posting.
        If CDec(SaldoEuro.Text) <> 0 Then
            MsgBox(S_WrongBalance)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
MontalaNumerofattura:
        ' The call is repeated through the label until IsNt returns False for
        ' NumeredocumentoAssegnato.
        Call ErrorHandling.AggiornaProgressivoIva(Sezionale_Iva, Tipoiva, NumeredocumentoAssegnato)
        If IsNothing.IsNt(NumeredocumentoAssegnato) = True Then GoTo MontalaNumerofattura
        On Error GoTo Errore
        ' Every temporary row receives the same document number.
        EseguiSqlComm("Update  " & NomeTemp & " set numerofattura = " & NumeredocumentoAssegnato)
        If Tipoiva = "V" Then
            ' For sales, rows with traiva 1 or above 97 get the description "Fattura N." and the
            ' number, so number 57 gives "Fattura N. 57". Single quotes in the typed invoice
            ' number are doubled before it is written.
            Call EseguiSqlComm("Update  " & NomeTemp & " set Description = 'Fattura N. " & NumeredocumentoAssegnato & "' where traiva = 1 or traiva > 97")
            If IsNt(NumeroFattura.Text) = False Then sql = "UPDATE templgg" & NomePc & " set NumeroFatturaAcquisto = '" & Replace(NumeroFattura.Text, "'", "''") & "'" : cn.Execute(sql)
        End If
        If Tipoiva = "VR" Then
            ' Credit notes use the same rows, with the text "Accr.N." and the number.
            Call EseguiSqlComm("Update  " & NomeTemp & " set Description = 'Accr.N. " & NumeredocumentoAssegnato & "' where traiva = 1 or traiva > 97")
            If IsNt(NumeroFattura.Text) = False Then sql = "UPDATE templgg" & NomePc & " set NumeroFatturaAcquisto = '" & Replace(NumeroFattura.Text, "'", "''") & "'" : cn.Execute(sql)
        End If
Montaladatadefinitiva:
        ' The same variable now receives the transaction number, so the document number must
        ' already be written by this point.
        Call ErrorHandling.AggiornaProgressivoPrimaNotaserie(NumeredocumentoAssegnato)
        If IsNothing.IsNt(NumeredocumentoAssegnato) = True Then GoTo Montaladatadefinitiva
        EseguiSqlComm("Update  " & NomeTemp & " set NumeroTransazione = " & NumeredocumentoAssegnato)
        ' The transaction number is shown to the user in Nrmov.
        Nrmov.Text = NumeredocumentoAssegnato
        EseguiSqlComm("Update  " & NomeTemp & " set idSede = " & Id_sedeglobale)
        RegistraPnNew()
        ' Rows still without a transaction id get IdNum times 1000 plus the site, so IdNum 42 at
        ' site 3 gives 42003. This must follow RegistraPnNew, which writes the rows.
        sql = "UPDATE partitadoppia set IdTransazione = IdNum *1000 + " & Id_sedeglobale & " where idtransazione is null" : cn.Execute(sql)
        ' The schedules are updated with the same transaction number and site.
        Call AggiornaScadenziari(NumeredocumentoAssegnato, Id_sedeglobale, False)
        Me.Cursor = Cursors.Default
        ' The date is stored before the temporary data is cleared and the form is prepared for the
        ' next entry.
        MemorizzaData()
        Call Elimina_tmp()
        Call Prepara_inserimento()
        EuroAvere.Text = "0,00"
        EuroDare.Text = "0,00"
        Dare.Text = "0,00"
        Avere.Text = "0,00"
        Saldo.Text = "0,00"
        SaldoEuro.Text = "0,00"
        Ref_Nr.Text = ""
        NumeroFattura.Text = ""
        DataFattura.Text = ""
        ' Both temporary tables are emptied, so the next registration starts with no rows.
        EseguiSqlComm("delete  from " & NomeTemp)
        EseguiSqlComm("delete from " & NomeTempTotali)
        C_Valuta = 1001
        Visualizza_Valuta()
        NumeroFattura.Text = ""
        DataFattura.Text = ""
        ' Sales types (those starting with V) hide RadioButton3 and check RadioButton2; all other
        ' types hide RadioButton2 and check RadioButton3.
        If Tipoiva Like "V*" Then
            RadioButton3.Visible = False : RadioButton2.Checked = True
        Else : RadioButton2.Visible = False : RadioButton3.Checked = True
        End If
' Both a successful posting and an error end here, with focus on Data for the next entry.
Fine:
        Me.Cursor = Cursors.Default
        Data.Focus()
        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Fine
    End Sub
    Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
        ' Without an account, the description cannot be entered. Focus goes to DCBItem when
        ' RadioButton1 is unchecked, otherwise to DcProgetto.
        If IsNothing.IsNt(C_Conto) = True Then
            If RadioButton1.Checked = False Then
                DCBItem.Enabled = True
                DCBItem.Focus()
            Else
                DcProgetto.Focus()
                Exit Sub
            End If

        Else
            ' An empty description starts as the invoice number text.
            If IsNothing.IsNt(Descrizione.Text) = True Then Descrizione.Text = NumeroFattura.Text
            With Descrizione
                .Select(0, Len(.Text))
            End With
        End If
    End Sub
    Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            ' An empty description keeps focus here.
            If IsNothing.IsNt(Descrizione.Text) Then Exit Sub
            ' DataCombo3 is enabled and focused, but focus then moves at once to Ref_Nr, which is
            ' where the entry continues.
            DataCombo3.Enabled = True
            DataCombo3.Focus()
            Ref_Nr.Enabled = True
            Ref_Nr.Focus()
        End If
    End Sub
End Class
