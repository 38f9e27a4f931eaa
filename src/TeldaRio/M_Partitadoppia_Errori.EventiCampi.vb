' Handles the events of a form where the user builds a set of entry lines in a per-computer
' temporary table (templgg plus NomePc) and then posts them as one numbered transaction. The
' handlers share module-level state (C_Conto, C_Contatto, C_Progetto, C_Valuta, sql, PosDgv1,
' PosStart1) and pass focus from field to field. The order is the date, then the invoice date,
' then the project or account (chosen by RadioButton1), then the contact, description, currency
' and amounts. Command1 checks the balances and date, stamps every temporary row with the
' transaction number and site, then calls AggiornaPn and AggiornaScadenziari and closes. Command3
' deletes one row and may offer to post what is left.
Partial Class M_Partitadoppia_Errori
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Copies the box state into the shared ScadenziarioYN flag; both unchecked and indeterminate
    ''' give False.
    ''' </summary>
    Private Sub Check1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.Click
        If Check1.CheckState = System.Windows.Forms.CheckState.Checked Then
            ScadenziarioYN = True
        Else
            ScadenziarioYN = False
        End If
    End Sub

    Private Sub DCBItem_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        DCBItem.KeyUp

        ' Pressing Delete clears the chosen account: C_Conto goes back to 0 and the text is
        ' emptied, so later IsNt(C_Conto) tests see the reset value.
        If e.KeyValue = System.Windows.Forms.Keys.Delete Then
            C_Conto = 0
            DCBItem.Text = ""
            Exit Sub
        Else
        End If
    End Sub

    Private Sub DCBitem_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles DCBItem.SelectionChangeCommitted
        ' The event can fire with no bound value; leaving early keeps the previous C_Conto.
        If DCBItem.SelectedValue Is Nothing Then
            Exit Sub
        End If

        ' Stores the selected key in the shared C_Conto and writes the item's display text back
        ' into the combo.
        C_Conto = DCBItem.SelectedValue
        DCBItem.Text = DCBItem.GetItemText(DCBItem.SelectedItem)
        If Not IsNt(C_Conto) Then
            ' With RadioButton1 checked, IdContoLeggi picks the next field: False clears the
            ' contact and moves to Descrizione, True enables DataCombo2 so a contact can be
            ' chosen. Otherwise focus goes straight to Descrizione.
            If RadioButton1.Checked = True Then
                'conto dare
                If Not IsNt(C_Conto) Then
                    If IdContoLeggi(C_Conto) = False Then
                        C_Contatto = 0
                        Descrizione.Enabled = True
                        Descrizione.Focus()
                        Exit Sub
                        'La registrazione continua con tastiera
                    Else
                        DataCombo2.Enabled = True
                        DataCombo2.Focus()
                    End If
                End If
            Else
                Descrizione.Enabled = True
                Descrizione.Focus()
            End If
        End If
        On Error GoTo 0
        Exit Sub
ErrHand:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub DCBitem_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles DCBItem.Enter
        ' Errors are ignored here. The date must parse before the item list loads, otherwise focus
        ' returns to Data, so no account can be picked without a valid date.
        On Error Resume Next
        If Not IsDate(Data.Text) Then
            Data.Focus()
            Exit Sub
        Else
            ' The list is reloaded on every entry, then its whole text is selected so typing
            ' replaces it.
            CaricaDcBitem()
            DCBItem.Select(0, Len(DCBItem.Text))
        End If
    End Sub

    Private Sub DCBitem_KeyPress(ByVal eventSender As System.Object, _
                                      ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                      Handles DCBItem.KeyPress
        ' Character codes 13 and 9 are Enter and Tab. The routing matches the selection handler,
        ' except that with no account set focus jumps to DataCombo2.
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            If IsNt(C_Conto) Then
                DataCombo2.Focus()
                Exit Sub
            End If

            If RadioButton1.Checked = True Then
                'conto dare
                If Not IsNt(C_Conto) Then
                    If IdContoLeggi(C_Conto) = False Then
                        C_Contatto = 0
                        Descrizione.Enabled = True
                        Descrizione.Focus()
                        Exit Sub
                        'La registrazione continua con tastiera
                    Else
                        DataCombo2.Enabled = True
                        DataCombo2.Focus()
                    End If
                End If
            Else
                Descrizione.Enabled = True
                Descrizione.Focus()
            End If
        End If
    End Sub

    Private Sub DcProgetto_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles DcProgetto.SelectionChangeCommitted
        If DcProgetto.SelectedValue Is Nothing Then
            Exit Sub
        End If

        ' If no currency is set yet, C_Valuta is given 1001 before the currency and project labels
        ' are read back by id through CaricaValore.
        C_Progetto = DcProgetto.SelectedValue
        DcProgetto.Text = DcProgetto.GetItemText(DcProgetto.SelectedItem)
        If IsNt(C_Valuta) Then
            C_Valuta = 1001
        End If
        DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
        DcProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
        Cursor = System.Windows.Forms.Cursors.Default
        DCBItem.Focus()
        Exit Sub
    End Sub

    Private Sub DcProgetto_KeyPress(ByVal eventSender As System.Object, _
                                        ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                        Handles DcProgetto.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            ' Enter or Tab only moves on when a project is set and RadioButton1 is not checked,
            ' with the same currency default as the selection path.
            If Not IsNt(C_Progetto) And RadioButton1.Checked = False Then
                If IsNt(C_Valuta) Then
                    C_Valuta = 1001
                End If

                DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
                Cursor = System.Windows.Forms.Cursors.Default
                DCBItem.Focus()
            End If

        End If
    End Sub

    Private Sub DcProgetto_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles DcProgetto.Leave
        ' Every exit from the project combo rebuilds the DCBItem list through CaricaDcBitem, as
        ' DCBItem_Enter also does.
        CaricaDcBitem()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
        Command1.Click
        ' Holds the euro balance parsed from saldoeuro, which must be exactly zero before posting.
        Dim saldoeuroprova As Decimal
        ' Failures are skipped until the scrittura label switches to ErrHand, so the early checks
        ' run with errors ignored.
        On Error Resume Next
        Ridimensiona()
        DataGrid1.Rows(0).Selected = True
        If IsNt(DataGrid1.Rows.Count) Then
            On Error Resume Next
            Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        Calcola_balance()
        ' If both totals are empty nothing is posted. If saldoeuro and saldo both hold values, the
        ' balance is refused.
        If IsNt(Eurodare.Text) And IsNt(Euroavere.Text) Then
            Exit Sub
        Else
            If Not IsNt(saldoeuro.Text) And Not IsNt(saldo.Text) Then
                MsgBox(S_WrongBalance)
                Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
        End If
        ' With Check3 checked, a deposit or withdrawal amount that has no euro counterpart blocks
        ' posting; deposits are checked first.
        If (Check3.CheckState = System.Windows.Forms.CheckState.Checked) Then
            If Not IsNt(ImportoDepositi.Text) And IsNt(Eurodepositi.Text) Then
                MsgBox(S_WrongBalance)
                Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            Else
                If Not IsNt(ImportoPrelievi.Text) And IsNt(Europrelievi.Text) Then
                    MsgBox(S_WrongBalance)
                    Cursor = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If
            End If
        End If
scrittura:
        On Error GoTo ErrHand
        If IsNumeric(saldoeuro.Text) Then
        Else
            MsgBox(S_WrongBalance, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            Data.Focus()
            Exit Sub
        End If

        If Not IsDate(Data.Text) Then
            Data.Focus()
            Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' Dates before the value returned by F_DataEsercizio are rejected and focus returns to
        ' Data.
        If CDate(Data.Text) < F_DataEsercizio() Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            Data.Focus()
            Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' The euro balance must be zero; only the currency balance may still hold a value.
        saldoeuroprova = CDec(saldoeuro.Text)
        ' For example, "0" passes, while "12,50" shows the message and stops, leaving the form
        ' open. CDec parses with the current culture.
        If saldoeuroprova <> 0 Then
            MsgBox(S_WrongBalance(), MsgBoxStyle.OkOnly)
            Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        Nrmov.Text = N_transizione

        ' With no WHERE clause, every row in this computer's temporary table gets the same
        ' transaction number and site. This must happen before AggiornaPn and AggiornaScadenziari
        ' read the rows.
        sql = "UPDATE templgg" & NomePc & " set numerotransazione = " & N_transizione & " , idsede = " &
               Sede_Passaggio

        cn.Execute(sql)

        AggiornaPn()
        ' The third argument False is passed together with the same number and site used in the
        ' UPDATE.
        AggiornaScadenziari(N_transizione, Sede_Passaggio, False)
        Cursor = System.Windows.Forms.Cursors.Default
' Reached only by falling through after a successful post; closing the form ends the entry.
ferma:
        Cursor = System.Windows.Forms.Cursors.Default
        Close()
        Exit Sub
' Any failure after scrittura shows the message and keeps the form open with its rows in place.
ErrHand:
        MsgBox(Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
        Command3.Click
        ' Only an explicit Yes goes on to the delete.
        If Not MsgBox(S_SicuroCancella, MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Exit Sub
        End If

        If Not IsNt(DataGrid1.Rows.Count) Then
            On Error Resume Next
            ' Saves the scroll position and current row index into the shared PosStart1 and
            ' PosDgv1 before the grid is reloaded.
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = Nothing
            PosDgv1 = DataGrid1.CurrentRow.Index
            ' Deletes the temporary row whose IDNum equals the first cell of the current grid row.
            sql = "delete " & " from" & " templgg" & NomePc & " where " & "IDNum=" & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value
            EseguiSqlComm(sql)
            On Error Resume Next
            Ridimensiona()
            Calcola_balance()
            ' After the totals are recomputed, zero balances with amounts still present offer to
            ' post: Yes calls Command1_Click directly, then Prepara_inserimento. Nonzero balances
            ' only reset the input line. Zero balances with no amounts do nothing more.
            If saldoeuro.Text = 0 And saldo.Text = 0 Then
                If Dare.Text > 0 Or Euroavere.Text > 0 Then
                    Risposta = MsgBox(S_SalvoPn, MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                    If Risposta = vbYes Then
                        Cursor = System.Windows.Forms.Cursors.Default
                        Command1_Click(Command1, New System.EventArgs())
                        Prepara_inserimento()
                        Cursor = System.Windows.Forms.Cursors.Default
                    End If
                End If
            Else
                Prepara_inserimento()
            End If
        End If
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
        Command4.Click
        On Error Resume Next
        Close()
    End Sub

    Private Sub Data_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
        Data.Enter
        With Data
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Data_KeyPress(ByVal eventSender As System.Object, _
                                  ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) _
                    Handles Data.KeyPress
        Dim DataControllo As String
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Controllodata As Boolean
        ' Keys.Enter is 13, so it matches the Enter character code. Formatta_data rewrites
        ' DataControllo and sets Controllodata; if it fails, the text is reselected for retyping.
        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            DataControllo = Data.Text
            Formatta_data(DataControllo, Controllodata)
            If Controllodata = False Then
                With Data
                    .Select(0, Len(.Text))
                End With
                Exit Sub
            Else
                Data.Text = DataControllo
                ' The formatted date goes back into the field, and DataDefinitivaLeggi must accept
                ' it before focus moves to NumeroFattura.
                If DataDefinitivaLeggi(CDate(Data.Text)) Then
                    NumeroFattura.Focus()
                Else
                    MsgBox(S_WrongDate, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                    Data.Focus()
                End If
            End If
        End If
        ' KeyAscii is never changed here, so the character is kept and Handled is set only for a
        ' null character.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles Descrizione.Enter
        ' Without an account, focus bounces back to DCBItem, so a description cannot be typed
        ' first.
        If IsNt(C_Conto) Then
            DCBItem.Focus()
            Exit Sub
        Else
            With Descrizione
                Descrizione.Select(0, Len(.Text))
            End With
        End If
    End Sub

    Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, _
                                         ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                        Handles Descrizione.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            ' An empty description keeps focus. Otherwise DataCombo3 and Ref_Nr are enabled, and
            ' Ref_Nr ends with focus because it is focused last.
            If IsNt(Descrizione.Text) Then
                Exit Sub
            Else
                DataCombo3.Enabled = True
                DataCombo3.Focus()
                Ref_Nr.Enabled = True
                Ref_Nr.Focus()

            End If
        End If
    End Sub

    Private Sub DataCombo2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) _
        Handles DataCombo2.KeyUp
        ' F8 without Shift reloads the contacts whose name contains the typed text. The text goes
        ' through Controlla_Likestringa before it is placed in the LIKE pattern, and the current
        ' contact's name is then restored.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " IdContatto, "
            sql = sql & vbCrLf & " NomeSocietà  as NomeSocietà "
            sql = sql & vbCrLf & " From contatti "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " NomeSocietà like '%" & _
                  Controlla_Likestringa(DataCombo2.Text) & "%' "
            sql = sql & vbCrLf & " ORDER BY NomeSocietà  "
            CaricaCB(DataCombo2, sql, "NomeSocietà", "idcontatto")
            On Error Resume Next
            DataCombo2.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)
        End If
        ' F3 without Shift sets Ripeti to True and Id_Fornitore to 0, opens the anagrafica form
        ' and hides this one.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0 Then
            Ripeti = True
            Id_Fornitore = 0
            LoadForm("anagrafica", True)
            Me.Hide()
        Else
            'OK
        End If
    End Sub

    Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As System.Object, _
                                                           ByVal e As System.EventArgs) _
                         Handles DataCombo2.SelectionChangeCommitted
        If DataCombo2.SelectedValue Is Nothing Then
            Exit Sub
        End If
        On Error Resume Next
        ' The chosen contact key goes into the shared C_Contatto, then focus moves to Descrizione.
        C_Contatto = DataCombo2.SelectedValue
        DataCombo2.Text = DataCombo2.GetItemText(DataCombo2.SelectedItem)
        Descrizione.Focus()
    End Sub

    Private Sub DataCombo2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo2.Enter
        ' With an account set, the contact list is narrowed by the clause F_IdTipo returns for
        ' C_Conto and sorted by name. The saved contact's name is then shown again.
        If Not IsNt(C_Conto) Then
            sql = "SELECT  " & "IdContatto, " & "NomeSocietà " & " as NomeSocietà" & " From contatti"
            sql = sql & F_IdTipo(C_Conto)
            sql = sql + vbCrLf + " ORDER BY NomeSocietà "
            On Error Resume Next 'errore
            CaricaCB(DataCombo2, sql, "NomeSocietà", "idcontatto")
            If Not IsNt(C_Contatto) Then
                DataCombo2.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)
            End If
        Else
            'OK
        End If
        With DataCombo2
            DataCombo2.Select(0, Len(DataCombo2.Text))
        End With
    End Sub

    Private Sub DataCombo2_KeyPress(ByVal eventSender As System.Object, _
                                          ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                    Handles DataCombo2.KeyPress
        ' Only Enter (not Tab) is acted on here; an unset account is forced to 0 before focus
        ' moves to Descrizione.
        If Asc(e.KeyChar) = 13 Then
            On Error Resume Next
            If IsNt(C_Conto) Then
                C_Conto = 0
            End If
            Descrizione.Focus()
        End If
    End Sub

    Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles DataCombo3.SelectionChangeCommitted
        If DataCombo3.SelectedValue Is Nothing Then
            Exit Sub
        End If

        On Error GoTo NonLeggi
NonLeggi:
        ' The chosen currency is written to every row of the temporary table, with no WHERE
        ' clause. The deposit fields are then enabled and focused.
        C_Valuta = DataCombo3.SelectedValue
        DataCombo3.Text = DataCombo3.GetItemText(DataCombo3.SelectedItem)
        EseguiSqlComm("update templgg" & NomePc & " set idValuta = " & C_Valuta)
        If Not IsNt(C_Valuta) Then
            Eurodepositi.Enabled = True
            ImportoDepositi.Enabled = True
            ImportoDepositi.Focus()
        End If
    End Sub

    Private Sub DataCombo3_Enter(ByVal eventSender As System.Object, _
                                         ByVal eventArgs As System.EventArgs) Handles DataCombo3.Enter
        ' On entry, both the currency and contact labels are read back from the shared ids, so the
        ' text matches C_Valuta and C_Contatto.
        DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
        DataCombo2.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)
        With DataCombo3
            .Select(0, Len(.Text))
        End With
        Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub DataCombo3_KeyPress(ByVal eventSender As System.Object, _
                                       ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo3.KeyPress
        If Asc(e.KeyChar) = 13 Then
            ' Enter with a non-empty numeric currency does the same update and enabling as a
            ' committed selection.
            If IsNt(C_Valuta) Or Not IsNumeric(C_Valuta) Then
            Else
                EseguiSqlComm("update templgg" & NomePc & " set idValuta = " & C_Valuta)
                Eurodepositi.Enabled = True
                ImportoDepositi.Enabled = True
                ImportoDepositi.Focus()
            End If
        End If
    End Sub

    Private Sub DataFattura_Enter(ByVal eventSender As System.Object, _
                                          ByVal eventArgs As System.EventArgs) _
                            Handles DataFattura.Enter
        ' An empty invoice date defaults to the entry date.
        If IsNt(DataFattura.Text) Then
            DataFattura.Text = Data.Text
        End If
        With DataFattura
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub DataFattura_KeyPress(ByVal eventSender As System.Object, _
                                      ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) _
                    Handles DataFattura.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim DataControllo As String
        Dim Controllodata As Boolean
        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            DataControllo = DataFattura.Text
            Formatta_data(DataControllo, Controllodata)
            ' Invalid non-empty text keeps focus and invalid empty text just exits. A valid date
            ' goes to DCBItem or DcProgetto, by the same RadioButton1 rule used elsewhere.
            If Controllodata = False And Not IsNt(DataFattura.Text) Then
                DataFattura.Focus()
            ElseIf Controllodata = False Then
                Exit Sub
            Else
                DataFattura.Text = DataControllo
                If RadioButton1.Checked = True Then
                    DCBItem.Focus()
                Else
                    DcProgetto.Focus()
                End If
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
        DataGrid1.DoubleClick
        ' Double-click saves the scroll and row positions and loads the current row into the
        ' fields through Visualizza. C_idMacro 3 or 5 then focuses the project combo instead of
        ' DCBItem.
        If Not IsNt(DataGrid1.Rows.Count) Then
            On Error Resume Next
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = Nothing
            PosDgv1 = DataGrid1.CurrentRow.Index
            Cursor = System.Windows.Forms.Cursors.Default
            Visualizza()
            Cursor = System.Windows.Forms.Cursors.Default
            If C_idMacro = 3 Or C_idMacro = 5 Then
                DcProgetto.Focus()
            Else
                DCBItem.Focus()
            End If
        End If
    End Sub

    Private Sub Eurodepositi_DoubleClick(sender As Object, e As EventArgs) Handles _
        Eurodepositi.DoubleClick
        ' The euro amount is computed only when there is an amount, C_Valuta is above 1001 and an
        ' invoice date is set. Cambio receives the currency text, the amount and the invoice date.
        ' Both results have two decimals, and the False third argument omits the leading zero for
        ' values below one.
        If (Not IsNt(ImportoDepositi.Text) And C_Valuta > 1001 And Not IsNt(DataFattura.Text)) Then
            Eurodepositi.Text = FormatNumber(Cambio(DataCombo3.Text, ImportoDepositi.Text, DataFattura.Text), 2, TriState.False)
            ImportoDepositi.Text = FormatNumber(ImportoDepositi.Text, 2, TriState.False)
        End If
    End Sub
End Class
