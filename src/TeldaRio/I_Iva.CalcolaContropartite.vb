' Manages a form's temporary list of transaction rows and the totals shown for it. The form clears
' the per-machine table templgg plus NomePc and the table named by NomeTempTotali, lets the user
' delete or reopen a grid row, and validates the registration date, the invoice date and the
' chosen contact. After a row is deleted, CalcolaContropartite and CalcolaTotaliPCP recompute the
' totals. Several handlers share form-level state (C_Creditore, C_Pagamento, N_riga, PosDgv1,
' PosStart1). Most handlers run under On Error Resume Next, so a failing query or control access
' is skipped and execution goes on.
Partial Friend Class I_Iva
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Empties both temporary tables, calls Ridimensiona, then resets every total box to zero.
    ''' Because of On Error Resume Next, a failed delete does not stop the boxes from being reset.
    ''' </summary>
    Private Sub Elimina_tmp()
        On Error Resume Next
        sql = "delete  from templgg" & NomePc
        cn.Execute(sql)
        sql = "delete  from " & NomeTempTotali
        cn.Execute(sql)
        EseguiSqlComm(sql)
        Ridimensiona()

        Dare.Text = "0,00"
        Avere.Text = "0,00"
        Dare.Text = "0,00"
        Avere.Text = "0,00"
        SaldoEuro.Text = "0,00"
        Saldo1.Text = "0,00"

    End Sub
    ''' <summary>
    ''' After a Yes on the confirmation box, deletes the selected row's transaction from the
    ''' per-machine table. It keeps the scroll position and row index in PosStart1 and PosDgv1, then
    ''' recomputes the totals so they no longer include the deleted row.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        If MsgBox(S_SicuroCancella, vbQuestion + vbYesNo) = vbYes Then

            If IsNt(DataGrid1.Rows.Count) = False Then
                On Error Resume Next
                PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
                PosDgv1 = 0

                PosDgv1 = DataGrid1.CurrentRow.Index
                If DataGrid1.CurrentRow Is Nothing Then Exit Sub
                ' The key is taken from cell 0 of the current row and is concatenated into the SQL
                ' as a bare value, so it is not quoted.
                sql = "delete  from templgg" & NomePc & " where idtransazione=" & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value
                EseguiSqlComm(sql)
                On Error Resume Next
                ' CalcolaContropartite must run after the delete, because it re-sums the table.
                CalcolaContropartite()
                CalcolaTotaliPCP()
                Ridimensiona()

                Prepara_inserimento()

            End If
        End If

    End Sub
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click

        On Error Resume Next
        Me.Close()

    End Sub
    Private Sub Data_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Data.Enter
        With Data
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' On Enter, normalises the typed date through Formatta_data, which rewrites TestoData and sets
    ''' Valida. If the date is valid and passes the checks, focus moves to the contact box.
    ''' </summary>
    Private Sub Data_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim TestoData As String
        If KeyAscii = 13 Then
            TestoData = Data.Text
            Formatta_data(TestoData, Valida)
            If Not Valida Then
                With Data
                    .Select(0, Len(.Text))
                End With
                Exit Sub
            End If

            Data.Text = TestoData
            ' A date earlier than Data_definitiva is refused. For example, with Data_definitiva on
            ' 31/01 an entry of 15/01 is rejected.
            If IsNt(Data_definitiva) = False And IsNt(Data.Text) = False Then
                If Data_definitiva > CDate(Data.Text) Then
                    MsgBox("data Errata!!!!!")
                    Exit Sub

                End If
            End If
            ' This check runs only when a project is set, and it requires DataDefinitivaLeggi to
            ' accept the date.
            If IsNt(C_Progetto) = False Then
                If DataDefinitivaLeggi(CDate(Data.Text)) = True Then

                Else
                    MsgBox(S_WrongDate, MsgBoxStyle.Critical)
                    Data.Focus()
                    GoTo fine

                End If
            End If
            C_intesta.Focus()

        End If
fine:
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' F8 without Shift reloads the contact list with every contact whose NomeSocietà contains the
    ''' typed text, sorted by name. F3 without Shift opens the Anagrafica form.
    ''' </summary>
    Private Sub C_Intesta_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles C_intesta.KeyUp

        If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then

            sql = "SELECT  " _
            & vbCrLf & " IdContatto, " _
                               & vbCrLf & " NomeSocietà  as NomeSocieta " _
                               & vbCrLf & " From contatti " _
                               & vbCrLf & " where " _
                               & vbCrLf & " nomesocietà like '%" & Controlla_Likestringa(C_intesta.Text) & "%' "

            sql = sql & vbCrLf & " ORDER BY NomeSocietà  "

            ' The combo shows NomeSocieta and carries idcontatto as its value.
            CaricaCB(C_intesta, sql, "NomeSocieta", "idcontatto")

            On Error Resume Next
            With C_intesta
                ' After the reload, the text is set back to the name of the contact held in
                ' C_Contatto.
                .Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Contatto)
            End With
        End If

        If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0 Then
            Ripeti = True
            Me.Cursor = System.Windows.Forms.Cursors.AppStarting

            Call LoadForm("Anagrafica", True)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen contact id in C_Creditore, looks up that contact's payment id, and shows
    ''' the payment description in ComboBox1.
    ''' </summary>
    Private Sub C_Intesta_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_intesta.SelectionChangeCommitted
        If C_intesta.SelectedValue Is Nothing Then Exit Sub
        On Error Resume Next
        C_Creditore = C_intesta.SelectedValue
        C_intesta.Text = C_intesta.GetItemText(C_intesta.SelectedItem)
        C_Pagamento = CaricaValore("contatti", "idpagamento", "idcontatto", C_Creditore)
        ComboBox1.Text = CaricaValore("condizionipagamento ", "Descrizione", "Idpagamento", C_Pagamento)
        ComboBox1.Focus()

    End Sub
    ''' <summary>
    ''' When a contact is already chosen, refreshes its name and payment terms from the database
    ''' before selecting the whole text.
    ''' </summary>
    Private Sub C_Intesta_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C_intesta.Enter
        If IsNt(C_Creditore) = False Then
            On Error Resume Next
            With C_intesta
                .Text = CaricaValore("contatti", "NomeSocietà ", "idcontatto", C_Creditore)
                C_Pagamento = CaricaValore("contatti", "idpagamento", "idcontatto", C_Creditore)
                ComboBox1.Text = CaricaValore("condizionipagamento ", "Descrizione", "Idpagamento", C_Pagamento)
            End With

        End If

        With C_intesta
            C_intesta.Select(0, Len(.Text))
        End With

    End Sub

    ''' <summary>
    ''' On Enter, the payment id is read from the contact only when C_Pagamento is still empty, so a
    ''' payment already chosen is kept.
    ''' </summary>
    Private Sub C_Intesta_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles C_intesta.KeyPress

        If Asc(e.KeyChar) = 13 Then
            On Error Resume Next
            If IsNt(C_Creditore) = False Then
                If IsNt(C_Pagamento) Then
                    C_Pagamento = CaricaValore("contatti", "idpagamento", "idcontatto", C_Creditore)

                End If
                ComboBox1.Text = CaricaValore("condizionipagamento ", "Descrizione", "Idpagamento", C_Pagamento)
                ComboBox1.Focus()


            End If
        End If
    End Sub

    ''' <summary>
    ''' The invoice date must be valid and must not be later than the registration date in Data. For
    ''' example, Data 10/03 with invoice date 12/03 is refused, and so is any invoice date while
    ''' Data holds no date.
    ''' </summary>
    Private Sub DataFattura_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataFattura.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Val_Data = DataFattura.Text
            Formatta_data(Val_Data, Valida)
            If Valida = False Then
                MsgBox(S_WrongData, MsgBoxStyle.Critical)
                Exit Sub
            Else
                DataFattura.Text = Val_Data
            End If
            If IsDate(Data.Text) AndAlso CDate(Data.Text) >= CDate(DataFattura.Text) Then
            Else
                MsgBox(S_WrongData, MsgBoxStyle.Critical)
                Exit Sub
            End If
            NumeroFattura.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Opens the double-clicked row. Its idnum goes into N_riga and Visualizza is called; nothing
    ''' happens when idnum is empty. Focus then goes to Data when C_traiva is 1, otherwise to
    ''' DCIvaTrattamento.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick

        If IsNt(DataGrid1.Rows.Count) = False Then
            On Error Resume Next
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = 0

            PosDgv1 = DataGrid1.CurrentRow.Index

            Me.Cursor = System.Windows.Forms.Cursors.Default
            N_riga = 0
            N_riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idnum").Value
            If IsNt(N_riga) Then Exit Sub
            Visualizza()
            Me.Cursor = System.Windows.Forms.Cursors.Default

            If C_traiva = 1 Then
                Data.Focus()
            Else
                DCIvaTrattamento.Focus()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Sums the four amount columns of the per-machine table and fills the Dare, Avere, EuroDare,
    ''' EuroAvere and balance boxes. Nothing is done when Tipoiva is empty.
    ''' </summary>
    Private Sub CalcolaContropartite()

        If IsNt(Tipoiva) Then Exit Sub

        Dim rs As New ADODB.Recordset

        On Error GoTo errore
        rs.Open("SELECT Sum(importoDepositi) AS SommaDiDepositi, Sum(importoPrelievi) AS SommaDiPrelievi,Sum(euroDepositi) AS SommaDieuroDepositi, Sum(euroPrelievi) AS SommaDieuroPrelievi " _
                        & "FROM templgg" & NomePc, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        EuroAvere.Text = "0,00"
        EuroDare.Text = "0,00"
        ' Fields 0 to 3 follow the SELECT order. On an empty table the sums are NULL, so the boxes
        ' show 0,00.
        If IsNt(rs.Fields(0).Value) = False Then
            Dare.Text = FormatNumber(rs.Fields(0).Value, 2)

        Else
            Dare.Text = "0,00"
        End If

        Dim appovar As Double
        ' The balance is computed from the text after FormatNumber has rounded it to two decimals,
        ' parsed back with CDbl in the current culture.
        appovar = CDbl(Dare.Text)
        appovar = appovar + 0

        If IsNt(rs.Fields(1).Value) = False Then
            Avere.Text = FormatNumber(rs.Fields(1).Value, 2)

        Else
            Avere.Text = "0,00"
        End If

        Dim appovar1, appoVar2 As Double
        appovar1 = CDbl(Avere.Text)
        appovar1 = appovar1 + 0


        ' Saldo is deposits minus withdrawals. For example, 150,00 in and 40,00 out gives 110,00.
        Totale = appovar - appovar1
        Saldo.Text = FormatNumber(Totale, 2)


        If IsNt(rs.Fields(2).Value) = False Then
            EuroDare.Text = FormatNumber(rs.Fields(2).Value, 2)

        Else
            EuroDare.Text = "0,00"
        End If

        appoVar2 = CDbl(EuroDare.Text)
        appoVar2 = appoVar2 + 0


        If IsNt(rs.Fields(3).Value) = False Then
            EuroAvere.Text = FormatNumber(rs.Fields(3).Value, 2)

        Else
            EuroAvere.Text = "0,00"
        End If
        rs.Close()
        Dim appovareu1 As Double
        appovareu1 = CDbl(EuroAvere.Text)
        appovareu1 = appovareu1 + 0

        ' The euro balance is worked out the same way, from the euro deposit and withdrawal sums.
        Totale_e = appoVar2 - appovareu1
        SaldoEuro.Text = FormatNumber(Totale_e, 2)
        Exit Sub
errore:
        MsgBox(Err.Description)
        ' The error message is shown, and Resume Next continues with the following statement, so
        ' the remaining boxes are still filled.
        Resume Next

    End Sub
End Class
