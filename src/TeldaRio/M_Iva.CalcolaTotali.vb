' Computes the VAT and counterpart totals for a form that edits entry lines held in a temporary
' table whose name ends in NomePc, and drives the treatment, payment terms and account combo boxes
' of that form. CalcolaTotaliPCP runs aggregate queries over that table joined to IvaTrattamento,
' splits rows by the treatment's Tipo, and chooses the sign of each sum from C_TipoIva.
' VisualizzaIva loads one line into the edit controls and hands its treatment id to
' VisualizzaTrattamentoIva. VisualizzaTrattamentoIva fills rate and deduction fields and sets
' C_tipo, which the event handlers read right after calling it. State is shared through form-level
' fields such as C_traiva, C_tipo, C_Conto, C_Pagamento and C_Progetto.
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports ADODB
Imports Microsoft.Office.Interop.Excel.XlFileFormat


Partial Friend Class M_Iva
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All five queries reuse rrcd30 in turn, each opened and closed before the next. For types A
    ''' and VR the invoice total (Tipo 1) is Prelievi minus Depositi and the other groups are
    ''' Depositi minus Prelievi, while V and AR reverse both. For example, a Tipo 1 row with
    ''' EuroPrelievi 122 and EuroDepositi 0 under type A shows 122,00.
    ''' </summary>
    Private Sub CalcolaTotaliPCP()
        ' Without a VAT type nothing is queried and the total boxes keep their current text.
        If IsNt(C_TipoIva) Then Exit Sub
        ' Any error in the query section is shown in a message box and execution resumes at the
        ' following statement.
        On Error GoTo Errore_Handler
        sql = "SELECT "
        If C_TipoIva = "A" Or C_TipoIva = "VR" Then
            sql = sql & vbCrLf & "  Sum(EuroPrelievi-EuroDepositi) AS Euro"
        ElseIf C_TipoIva = "V" Or C_TipoIva = "AR" Then
            sql = sql & vbCrLf & "  Sum(EuroDepositi-EuroPrelievi) AS Euro"
        End If
        sql = sql & vbCrLf & " from templgg" & NomePc & " INNER JOIN IvaTrattamento IT ON templgg" & NomePc & ".TraIva = IT.IdNum"
        sql = sql & vbCrLf & " where IT.Tipo = 1"
        With rrcd30
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            ' A Sum over no matching rows comes back as Null, so the box keeps this 0,00.
            TotaleFattura.Text = "0,00"
            If Not .EOF Then
                If Not IsNt(.Fields("euro").Value) Then
                    TotaleFattura.Text = FormatNumber(.Fields("euro").Value, 2)
                End If
            End If
            .Close()
        End With
        sql = "SELECT "
        If C_TipoIva = "A" Or C_TipoIva = "VR" Then
            sql = sql & vbCrLf & "  Sum(EuroDepositi-EuroPrelievi) AS Euro"
        ElseIf C_TipoIva = "V" Or C_TipoIva = "AR" Then
            sql = sql & vbCrLf & "  Sum(EuroPrelievi-EuroDepositi) AS Euro"
        End If
        sql = sql & vbCrLf & " from templgg" & NomePc & " INNER JOIN IvaTrattamento IT ON templgg" & NomePc & ".TraIva = IT.IdNum"
        ' Tipo 2 to 8 are the counterpart rows.
        sql = sql & vbCrLf & " where IT.Tipo  between 2 and 8"
        With rrcd30
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                TotaleContropartite.Text = "0,00"
                If Not IsNt(.Fields("euro").Value) Then
                    TotaleContropartite.Text = FormatNumber(.Fields("euro").Value, 2)
                End If
            End If
            .Close()
        End With
        sql = "SELECT "
        If C_TipoIva = "A" Or C_TipoIva = "VR" Then
            sql = sql & vbCrLf & "  Sum(EuroDepositi-EuroPrelievi) AS Euro"
        ElseIf C_TipoIva = "V" Or C_TipoIva = "AR" Then
            sql = sql & vbCrLf & "  Sum(EuroPrelievi-EuroDepositi) AS Euro"
        End If
        sql = sql & vbCrLf & " from templgg" & NomePc & " INNER JOIN IvaTrattamento IT ON templgg" & NomePc & ".TraIva = IT.IdNum"
        ' Tipo 99 rows give the deductible VAT.
        sql = sql & vbCrLf & " where IT.Tipo  =99"
        With rrcd30
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                IvaDeducibile.Text = "0,00"
                If Not IsNt(.Fields("euro").Value) Then
                    IvaDeducibile.Text = FormatNumber(.Fields("euro").Value, 2)
                End If
            End If
            .Close()
        End With
        sql = "SELECT "
        If C_TipoIva = "A" Or C_TipoIva = "VR" Then
            sql = sql & vbCrLf & "  Sum(EuroDepositi-EuroPrelievi) AS Euro"
        ElseIf C_TipoIva = "V" Or C_TipoIva = "AR" Then
            sql = sql & vbCrLf & "  Sum(EuroPrelievi-EuroDepositi) AS Euro"
        End If
        sql = sql & vbCrLf & " from templgg" & NomePc & " INNER JOIN IvaTrattamento IT ON templgg" & NomePc & ".TraIva = IT.IdNum"
        ' Tipo 98 rows give the non-deductible VAT.
        sql = sql & vbCrLf & " where IT.Tipo  =98"
        With rrcd30
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                IvaNonDed.Text = "0,00"
                If Not IsNt(.Fields("euro").Value) Then
                    IvaNonDed.Text = FormatNumber(.Fields("euro").Value, 2)
                End If
            End If
            .Close()
        End With
        sql = "SELECT "
        If C_TipoIva = "A" Or C_TipoIva = "VR" Then
            sql = sql & vbCrLf & "  Sum(ImportoDepositi-ImportoPrelievi) AS Valuta,"
            sql = sql & vbCrLf & "  Sum(EuroDepositi-EuroPrelievi) AS Euro"
        ElseIf C_TipoIva = "V" Or C_TipoIva = "AR" Then
            sql = sql & vbCrLf & "  Sum(ImportoPrelievi-ImportoDepositi) AS Valuta,"
            sql = sql & vbCrLf & "  Sum(EuroPrelievi-EuroDepositi) AS Euro"
        End If
        sql = sql & vbCrLf & " from templgg" & NomePc & " INNER JOIN IvaTrattamento IT ON templgg" & NomePc & ".TraIva = IT.IdNum"
        ' Every row with Tipo above 1, including 98 and 99, is summed in both currency and euro,
        ' so the rate below comes from the same rows.
        sql = sql & vbCrLf & " where IT.Tipo  >1"
        With rrcd30
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                TotaleCPartite.Text = "0,00"
                ' 1,00 remains the rate whenever the division below cannot be done.
                TassoCambio.Text = "1,00"

                If Not IsNt(.Fields("euro").Value) Then
                    TotaleCPartite.Text = FormatNumber(.Fields("euro").Value, 2)
                End If
                ' The zero check avoids dividing by zero. Example: Valuta 1100 and Euro 1000 give
                ' 1,100000.
                If Not IsNt(.Fields("euro").Value) AndAlso Not IsNt(.Fields("Valuta").Value) AndAlso .Fields("euro").Value <> 0 Then
                    TassoCambio.Text = FormatNumber(.Fields("Valuta").Value / .Fields("euro").Value, 6)
                End If
            End If
            .Close()
        End With
        OraPuoi = False
        ' Only the four known VAT types go on to the internal totals.
        If Not C_TipoIva = "A" And Not C_TipoIva = "VR" And Not C_TipoIva = "V" And Not C_TipoIva = "AR" Then
            Exit Sub
        End If
        C_TotaleFattura = LeggiC_Totalefattura()

        ' From here on, errors are skipped without any message.
        On Error Resume Next
        ' NomeTempTotali is emptied before its IvaEuro sum is read; a Null sum, as from an empty
        ' table, leaves C_TotaleContropartite at 0.
        Call EseguiSqlComm("delete from " & NomeTempTotali)
        sql = "SELECT  Sum(IvaEuro) AS IvaEuro FROM " & NomeTempTotali
        With rrcd1
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            C_TotaleContropartite = 0
            If Not .EOF Then
                If Not IsNt(.Fields("IvaEuro").Value) Then
                    C_TotaleContropartite = .Fields("IvaEuro").Value
                Else
                    C_TotaleContropartite = 0
                End If
            End If
            .Close()
        End With
        If IsNt(C_TotaleContropartite) Then C_TotaleContropartite = 0
        If C_TipoIva = "A" Or C_TipoIva = "VR" Then
            ' The taxable sum uses the same sign as the counterpart queries, but it filters on the
            ' treatment id TraIva above 1 rather than on Tipo.
            sql = "SELECT " &
                            "Sum(EuroDepositi-EuroPrelievi) AS ImponibileEuro " &
                        "FROM " &
                            "" & NomeTemp & " " &
                        " WHERE " &
                            "(((" & NomeTemp & " .TraIva)>1))"
        Else
            ' Only V and AR reach this branch, since the other types exited above.
            sql = "SELECT " &
                            "Sum(EuroPrelievi-EuroDepositi) AS ImponibileEuro " &
                        "FROM " &
                            "" & NomeTemp & " " &
                        " WHERE " &
                            "(((" & NomeTemp & " .TraIva)>1))"
        End If
        On Error Resume Next
        With rrcd30
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(.Fields(0).Value) Then
                    ' The taxable amount is added to the VAT already read. For example, IvaEuro 22
                    ' plus ImponibileEuro 100 gives 122.
                    C_TotaleContropartite = C_TotaleContropartite + .Fields(0).Value
                End If
            End If
            .Close()
        End With
        Exit Sub

Errore_Handler:
        MsgBox(Err.Description)
        ' Resume Next continues with the statement after the one that failed.
        Resume Next

    End Sub
    ''' <summary>
    ''' Reads the line whose idtransazione equals N_riga and shows its amounts, description and
    ''' account. Because errors are ignored, a missing row or field leaves the matching control
    ''' unchanged.
    ''' </summary>
    Private Sub VisualizzaIva()
        On Error Resume Next
        If IsNt(N_riga) Then Exit Sub
        Dim rs As Recordset
        rs = New ADODB.Recordset
        rs.Open("Select * from  " & NomeTemp & " where idtransazione=" & N_riga, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' A line without a group is shown with account 0.
        If Not IsNt(rs.Fields("IdGruppo").Value) Then C_Conto = rs.Fields("IdGruppo").Value Else C_Conto = 0

        DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli", "idGruppo", C_Conto)
        ImportoDepositi.Text = FormatNumber(rs.Fields("ImportoDepositi").Value, 2)
        ImportoPrelievi.Text = FormatNumber(rs.Fields("ImportoPrelievi").Value, 2)
        Eurodepositi.Text = FormatNumber(rs.Fields("eurodepositi").Value, 2)
        Europrelievi.Text = FormatNumber(rs.Fields("europrelievi").Value, 2)
        If Not IsNt(rs.Fields("Description").Value) Then Descrizione.Text = rs.Fields("Description").Value
        If Not IsNt(rs.Fields("IdProgetto").Value) Then C_Progetto = rs.Fields("IdProgetto").Value
        ' The treatment panel is refreshed only when the line carries a treatment, and it reads
        ' C_traiva set here.
        If Not IsNt(rs.Fields("Traiva").Value) Then
          C_traiva = rs.Fields("Traiva").Value
          If Not IsNt(C_traiva) Then Call VisualizzaTrattamentoIva()
        End If
        rs.Close()

    End Sub
    ''' <summary>
    ''' Clears the rate, deduction and code boxes, then fills them from the IvaTrattamento row with
    ''' IdNum equal to C_traiva. It also leaves that row's Tipo in C_tipo for the callers that test
    ''' it.
    ''' </summary>
    Private Sub VisualizzaTrattamentoIva()
        On Error Resume Next
        Aliquota.Text = ""
        Detrazione.Text = ""
        TraIva.Text = ""
        DCIvaTrattamento.Text = CaricaValore("IvaTrattamento", "Descrizione", "IdNum", C_traiva)
        TraIva.Text = CaricaValore("IvaTrattamento", "Sigla", "IdNum", C_traiva)
        C_tipo = CaricaValore("IvaTrattamento", "Tipo", "IdNum", C_traiva)
        ' Tipo 3 to 5 show the Articolo text in the rate box instead of a numeric rate, and Tipo 1
        ' shows no rate.
        If C_tipo > 2 And C_tipo < 6 Then
            Aliquota.Text = CaricaValore("IvaTrattamento", "Articolo", "IdNum", C_traiva)
        ElseIf C_tipo = 1 Then
            Aliquota.Text = ""
            Detrazione.Text = ""
        Else
            Aliquota.Text = FormatNumber(CaricaValore("IvaTrattamento", "Aliquota", "IdNum", C_traiva), 2)
        End If

        ' When DetrazioneIva is false, the deduction box shows QuotaDetrazione, for example 40
        ' shown as 40,00. When it is true, the box shows 0,00, or stays blank for Tipo 1.
        If Not CBool(CaricaValore("IvaTrattamento", "DetrazioneIva", "IdNum", C_traiva)) Then
            Detrazione.Text = FormatNumber(CaricaValore("IvaTrattamento", "Quotadetrazione", "IdNum", C_traiva), 2)
        Else
            If C_tipo = 1 Then
                Aliquota.Text = ""
                Detrazione.Text = ""
            Else
                Detrazione.Text = FormatNumber(0, 2)
            End If
        End If
    End Sub


    Private Sub DCIvaTrattamento_Enter(eventSender As Object, eventArgs As EventArgs) Handles DCIvaTrattamento.Enter
        TblInput = "SELECT IdNum, Sigla, Tipo, Articolo, Aliquota, Descrizione, DetrazioneIva, QuotaDetrazione"
        TblInput = TblInput & " From IvaTrattamento"
        ' Treatment id 1 is left out of the list.
        TblInput = TblInput & " where IdNum > 1 "
        TblInput = TblInput & " ORDER BY Sigla, IdNum, Articolo, Aliquota, Tipo, DetrazioneIva, QuotaDetrazione"
        ' The list is reloaded each time the box is entered, and the current treatment is then
        ' shown again.
        Call CaricaCB(DCIvaTrattamento, TblInput, "descrizione", "IdNum")
        Call VisualizzaTrattamentoIva()

        On Error Resume Next
        With DCIvaTrattamento
            .[Select](0, Len(.Text))
        End With

    End Sub
    Private Sub DCIvaTrattamento_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DCIvaTrattamento.SelectionChangeCommitted
        If DCIvaTrattamento.SelectedValue Is Nothing Then Exit Sub
        C_traiva = DCIvaTrattamento.SelectedValue
        DCIvaTrattamento.Text = DCIvaTrattamento.GetItemText(DCIvaTrattamento.SelectedItem)

        ' Id 1 is treated as no treatment: C_traiva becomes 0 and the panel is cleared without
        ' moving focus.
        If C_traiva = 1 Then
            C_traiva = 0
            Call VisualizzaTrattamentoIva()
            Exit Sub
        End If
        ' This call refreshes C_tipo for the selected treatment before the type check below
        ' reads it.
        Call VisualizzaTrattamentoIva()
        ' Treatments with Tipo above 10 force RadioButton1, which clears the project and sends
        ' focus to the account box instead of the project box.
        If C_tipo > 10 Then
            RadioButton1.Checked = True
        End If
        If RadioButton1.Checked Then
            C_Progetto = 0
            DCBItem.Focus()
        Else
            DcProgetto.Focus()
        End If


        ' The panel is refreshed again after the focus change.
        Call VisualizzaTrattamentoIva()


    End Sub
    Private Sub DCIvaTrattamento_KeyPress(eventSender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DCIvaTrattamento.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)


        ' Enter (13) or Tab (9) confirm the current treatment with the same focus routing as a
        ' list selection.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            If IsNt(C_traiva) Then
            Else
                Call VisualizzaTrattamentoIva()
                ' Tipo 1 stops here without moving focus.
                If C_tipo = 1 Then
                    Call VisualizzaTrattamentoIva()
                    Exit Sub
                End If
                If C_tipo > 10 Then
                    RadioButton1.Checked = True
                End If
                If RadioButton1.Checked Then
                    C_Progetto = 0
                    DCBItem.Focus()
                Else
                    DcProgetto.Focus()
                End If


                Call VisualizzaTrattamentoIva()
            End If
        End If


    End Sub
    Private Sub ComboBox1_Enter(eventSender As Object, eventArgs As EventArgs) Handles ComboBox1.Enter
        On Error Resume Next

        ' Shows the description of the current C_Pagamento each time the box is entered, then
        ' selects the text.
        ComboBox1.Text = CaricaValore("condizionipagamento ", "Descrizione", "Idpagamento", C_Pagamento)

        With ComboBox1
            .[Select](0, Len(.Text))
        End With

    End Sub
    Private Sub ComboBox1_KeyPress(eventSender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)


        ' Enter or Tab moves on to the invoice date.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            DataFattura.Focus()

        End If

    End Sub
    Private Sub ComboBox1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox1.SelectionChangeCommitted
        If ComboBox1.SelectedValue Is Nothing Then Exit Sub
        C_Pagamento = ComboBox1.SelectedValue
        ComboBox1.Text = ComboBox1.GetItemText(ComboBox1.SelectedItem)

        DataFattura.Focus()


    End Sub
    Private Sub ComboBox1_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyUp
        Dim KeyCode As Short = e.KeyCode

        Dim Shift As Short = e.Shift


        ' Key code 114 is F3; with Shift not held it opens the payment terms form. Ripeti is set
        ' first, and the busy cursor shows during the load.
        If KeyCode = 114 And Shift = 0 Then
            Ripeti = True
            Me.Cursor = Cursors.AppStarting
            LoadForm("CondizioniPagamento", True)
            Me.Cursor = Cursors.Default
        End If

    End Sub
    Private Sub DCBItem_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DCBItem.KeyUp
        Dim KeyCode As Short = e.KeyValue


        ' Key code 46 is Delete, which clears the account.
        If KeyCode = 46 Then
            C_Conto = 0
            DCBItem.Text = ""
            Exit Sub

        End If

    End Sub
    ''' <summary>
    ''' With RadioButton1 checked, IdContoLeggi decides the next step. False clears the contact and
    ''' sends focus to the description, while true enables ComboBox2 and focuses it. Otherwise focus
    ''' goes straight to the description.
    ''' </summary>
    Private Sub DCBitem_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DCBItem.SelectionChangeCommitted
        If DCBItem.SelectedValue Is Nothing Then Exit Sub
        C_Conto = DCBItem.SelectedValue
        DCBItem.Text = DCBItem.GetItemText(DCBItem.SelectedItem)
        If IsNt(C_Conto) Then Exit Sub
        On Error GoTo errSelectionChange
        If RadioButton1.Checked Then
            If Not IsNt(C_Conto) Then
                If Not IdContoLeggi(C_Conto) Then
                    C_Contatto = 0
                    Descrizione.Enabled = True
                    Descrizione.Focus()
                    Exit Sub
                End If
                ComboBox2.Enabled = True
                ComboBox2.Focus()

            End If
        Else
            Descrizione.Enabled = True
            Descrizione.Focus()
        End If
        Exit Sub
' The error text is shown and the handler exits.
errSelectionChange:
        MsgBox(Err.Description)
        Exit Sub
        Resume Next
    End Sub
    Private Sub DCBitem_Enter(eventSender As Object, eventArgs As EventArgs) Handles DCBItem.Enter
        On Error Resume Next
        ' The account list is rebuilt on every entry before its text is selected.
        CaricaDcBitem()
        DCBItem.[Select](0, Len(DCBItem.Text))

    End Sub

End Class
