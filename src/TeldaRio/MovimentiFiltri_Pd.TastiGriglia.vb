' Handles keyboard, double-click and selection events on the MovimentiFiltri_Pd form. Ctrl
' shortcuts on the movements grid can delete, print, copy or balance an entry, or set or clear the
' tick flag on every listed row. The second grid and the filter combos put ids into form-level
' filter fields, then call VisualizzaFiltri and Ridimensiona. The copy and balance shortcuts load
' the entry into the per-computer working table Templgg plus NomePc, adjust it, open the entry
' form and hide this one. Ripeti, set by the grid shortcuts, makes Activated reload the filters
' and the grid the next time the form becomes active.
Imports ADODB

Imports VB = Microsoft.VisualBasic

Partial Friend Class MovimentiFiltri_Pd
#Region "Codice generato da Progettazione Windows Form "
	Inherits System.Windows.Forms.Form
#End Region

    ''' <summary>
    ''' Dispatches key releases on the movements grid. F12 works in any ledger. Every other shortcut
    ''' needs the ledger to be partitadoppia and Ctrl to be held, and all but the help key also need
    ''' a current row whose numerotransazione is neither negative nor empty. Each branch tests a
    ''' different key code, so at most one action runs per event.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles DataGrid1.KeyUp
        ' Up to the row check, any runtime error jumps to L0, which resumes at the statement after
        ' the one that failed. After it, L1 shows the error and stops the shortcut, so a failed
        ' deletion, working-table load or tick update is neither refreshed nor opened as done.
        On Error GoTo L0
        If DataGrid1 Is Nothing Then Exit Sub
        If IsNothing.IsNt(DataGrid1.Rows.Count) Then Exit Sub

        ' Saves the first visible row and the current row in form fields before any action. C_rig
        ' starts at the current row, and the X and Z shortcuts later reuse it as their loop
        ' counter.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        C_rig = PosDgv1

        ' Key 123 is F12: it resets the row template height to 19, lifting ReadOnly around the
        ' change and setting it back to True.
        If eventArgs.KeyCode = 123 Then
            DataGrid1.RowTemplate.ReadOnly = False
            DataGrid1.RowTemplate.Height = 19
            DataGrid1.RowTemplate.ReadOnly = True
            Exit Sub
        End If

        ' LCase makes the ledger name test case-insensitive, so any capitalisation of
        ' partitadoppia passes.
        If LCase(NomeContabilità) <> "partitadoppia" Then Exit Sub


        If IsNothing.IsNt(eventArgs.KeyCode) Then Exit Sub
        If Not eventArgs.Control Then
            Exit Sub
        End If

        On Error GoTo L0

        ' Key 219 is the open-bracket key and 114 is F3. Either one, with Ctrl, shows a help text
        ' listing the shortcuts, with blank lines between groups.
        If eventArgs.KeyCode = 219 Or eventArgs.KeyCode = 114 Then
            Dim s As New System.Text.StringBuilder
            s.Append(S_Info_DblClick())
            s.Append(vbCrLf)
            s.Append(S_InfoCtrlD_Delete())
            s.Append(vbCrLf)
            s.Append(S_InfoCtrlH_EnterB())
            s.Append(vbCrLf)
            s.Append(vbCrLf)
            s.Append(S_InfoCtrlJ_DivAmount())
            s.Append(vbCrLf)
            s.Append(S_InfoCtrlL_DivBalance())
            s.Append(vbCrLf)
            s.Append(S_InfoCtrlPStampaCover())
            s.Append(vbCrLf)
            s.Append(vbCrLf)
            s.Append(S_InfoCtrlX_UnFlagAll())
            s.Append(vbCrLf)
            s.Append(S_InfoCtrlZ_FlagtAll())
            s.Append(vbCrLf)
            MsgBox(s.ToString)
            Exit Sub
        End If

        Dim C_numerotransazione As Double
        Dim C_idSede As Double
        Dim DataMovimento As Date
        Dim SaldoConto As Decimal
        Dim wImporto As Decimal
        Dim wDOp As Decimal
        Dim wAvere As Decimal
        Dim wDare As Decimal
        Dim wSaldo As Decimal
        Dim wStorno As Decimal
        ' Every filter and transfer field is zeroed before the row check, so a shortcut that exits
        ' early leaves them at 0 rather than holding a previous entry's values.
        C_ValutaDC = 0
        C_SedeCompetenzaDebitoDC = 0
        C_SedeAmmDebitoDC = 0
        C_ContattoDebitoDC = 0
        C_Sez = 0
        N_transizione = 0
        Sede_Passaggio = 0
        Id_FiltraI = 0
        Id_FiltraV = 0
        Id_FiltraP = 0
        Id_FiltraC = 0
        Id_FiltraA = 0
        Id_conto = 0
        Id_Fornitore = 0
        Id_SedeAmm = 0

        ' A negative or empty transaction number ends the handler here, before this event sets
        ' Ripeti.
        If DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value < 0 Or IsNothing.IsNt(DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value) Then Exit Sub
        ' Ripeti is set before any action, so the next Activated event reloads the filters and the
        ' grid.
        Ripeti = True
        On Error GoTo L1
        ' Key 68 is D: delete the whole entry identified by transaction number and site. The user
        ' needs AB_Cancella, and AB_Progetta must be off.
        If eventArgs.KeyCode = 68 Then


            If Not AB_Cancella Then
                MsgBox(S_NonAutorizzato())
                Exit Sub
            End If

            If AB_Progetta Then
                MsgBox(S_NonAutorizzato())
                Exit Sub
            End If
            ' Resume Next lets a failed cell read keep the pre-zeroed values, and lets a failed
            ' open or field read continue to the next statement. L1 is restored before the delete
            ' itself.
            On Error Resume Next
            C_numerotransazione = 0
            C_idSede = 0

            C_numerotransazione = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
            C_idSede = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idsede").Value

            If Not IsNothing.IsNt(C_numerotransazione) And Not IsNothing.IsNt(C_idSede) Then


                ' The entry's date, project and VAT section are read first. The transaction number
                ' and site go straight into the SQL text.
                TblInput = "select datatransazione,IdProgetto,seziva from " & NomeContabilità & " "
                TblInput = TblInput & " where numerotransazione = " & C_numerotransazione
                TblInput = TblInput & " and idsede = " & C_idSede

                rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rrcd0.EOF Then
                    If Not IsNothing.IsNt(rrcd0.Fields("SezIva").Value) Then
                        C_Sez = rrcd0.Fields("SezIva").Value
                    End If
                    ' An entry with a VAT section is refused. C_Sez is written only when the field
                    ' holds a value.
                    If Not IsNothing.IsNt(C_Sez) Then
                        MsgBox(S_NotDelVat(), MsgBoxStyle.Critical)
                        rrcd0.Close()
                        C_numerotransazione = 0
                        C_idSede = 0
                        Exit Sub
                    End If
                    DataMovimento = rrcd0.Fields("dataTransazione").Value
                    C_Progetto = rrcd0.Fields("IdProgetto").Value

                    ' When ControllaDate rejects the entry's date, nothing is deleted and the keys
                    ' are cleared.
                    If ControllaDate(DataMovimento) = False Then
                        MsgBox(S_WrongDate(), MsgBoxStyle.Critical)
                        rrcd0.Close()
                        C_numerotransazione = 0
                        C_idSede = 0
                        Exit Sub
                    End If
                End If
                rrcd0.Close()


                ' The user must confirm before CancellaPn runs. Answering No closes the record
                ' sets through Close_rrcd and leaves the entry untouched.
                If MsgBox(S_Delete(), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Call Close_rrcd()
                    Exit Sub
                End If


                On Error GoTo L1
                Call CancellaPn(C_numerotransazione, C_idSede)

                ' The keys, section and project are cleared after deleting so no later shortcut
                ' reuses this entry's values, and then Ridimensiona runs.
                C_numerotransazione = 0
                C_idSede = 0
                C_Sez = 0
                C_Progetto = 0

                Call Ridimensiona()

            End If
        End If

        ' Key 80 is P: the row's transaction number and site are placed in N_transizione and
        ' Sede_Passaggio before StampaCover is called.
        If eventArgs.KeyCode = 80 Then


            N_transizione = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idsede").Value
            StampeBilanci1.StampaCover()
        End If

        If eventArgs.KeyCode = 81 Then 'Q

        End If


        ' Ctrl+J copies the entry into a new entry. The guard tests the row's IdTransazione.
        If eventArgs.KeyCode = 74 Then 'J

            Dim C_idTransazione As Double
            C_idTransazione = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idTransazione").Value

            If IsNothing.IsNt(C_idTransazione) Then
                N_transizione = 0
                Sede_Passaggio = 0
                Exit Sub
            End If
            ' CreaTempLgg and CaricaTempPnGc fill the working table from this transaction. Both
            ' must run before the date step below, which edits that table's first record.
            CreaViewes.CreaTempLgg()
            CaricaTempPnGc(C_idTransazione)

            Dim DataTransazione As Date
            Dim DataEsercizio As Date

            DataTransazione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("DataTransazione").Value
            DataEsercizio = F_DataEsercizio()

            ' An entry dated before the exercise start is moved into the exercise: its date
            ' becomes day 2 of the start month and year, written to the first record of Templgg
            ' plus NomePc. Dates on or after the start are kept.
            If DataTransazione < DataEsercizio Then

                DataTransazione = DateSerial(Year(DataEsercizio), Month(DataEsercizio), 2)

                With rrcd1
                    .Open("Templgg" & NomePc, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    If Not .EOF Then
                        .Fields("Datatransazione").Value = DataTransazione
                    End If
                    .Update()
                    .Close()
                End With
            End If


            Ripeti = True
            Me.Cursor = Cursors.AppStarting
            ' The entry form opens over the loaded working table and this form is hidden. Ripeti
            ' stays True, so Activated reloads when this form is shown again.
            LoadForm("I_partita_doppia_ConValuta", True)
            Me.Hide()
            Me.Cursor = Cursors.Default

        End If


        ' Key 76 is L. Like J, it copies the entry into the working table and moves an old date
        ' into the exercise, then replaces the amounts with the balances shown in SaldoV and
        ' SaldoE.
        If eventArgs.KeyCode = 76 Then 'L

            Dim idTransazione As Double
            Dim sImp As Decimal
            Dim sEur As Decimal
            idTransazione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idTransazione").Value
            ' Both balance texts are converted to Decimal before the id check. A text that does
            ' not convert raises an error, which L1 shows.
            sImp = SaldoV.Text
            sEur = SaldoE.Text

            If IsNothing.IsNt(idTransazione) Then
                N_transizione = 0
                Sede_Passaggio = 0
                Exit Sub
            End If
            CreaViewes.CreaTempLgg()
            CaricaTempPnGc(idTransazione)
            Dim DataTransazione As Date
            Dim DataEsercizio As Date

            DataTransazione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("DataTransazione").Value
            DataEsercizio = F_DataEsercizio()

            If DataTransazione < DataEsercizio Then

                DataTransazione = DateSerial(Year(DataEsercizio), Month(DataEsercizio), 2)

                With rrcd1
                    .Open("Templgg" & NomePc, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    If Not .EOF Then
                        .Fields("Datatransazione").Value = DataTransazione
                    End If
                    .Update()
                    .Close()
                End With
            End If
            ' The sign picks the side: a negative balance is written as a deposit and a zero or
            ' positive one as a withdrawal, so the new entry offsets the balance. The sign is
            ' flipped before Int, so the amount is cut toward zero: 12.349 or -12.349 both become
            ' 1234, sent as 1234/100.0.
            If sImp < 0 Then
                sImp = sImp * -1
                ' The UPDATE has no WHERE clause, so it sets the amount on every row of the
                ' working table. Only one side's column is written, and the other keeps the value
                ' loaded from the entry.
                sql = "UPDATE Templgg" & NomePc & " Set ImportoDepositi =" & Int(sImp * 100) & "/100.0"
                cn.Execute(sql)
            Else
                sql = "UPDATE Templgg" & NomePc & " Set ImportoPrelievi =" & Int(sImp * 100) & "/100.0"
                cn.Execute(sql)
            End If
            If sEur < 0 Then
                sEur = sEur * -1
                sql = "UPDATE Templgg" & NomePc & " Set EuroDepositi =" & Int(sEur * 100) & "/100.0"
                cn.Execute(sql)
            Else
                sql = "UPDATE Templgg" & NomePc & " Set EuroPrelievi =" & Int(sEur * 100) & "/100.0"
                cn.Execute(sql)
            End If

            Me.Cursor = Cursors.AppStarting
            Ripeti = True
            LoadForm("I_partita_doppia_ConValuta", True)
            Me.Hide()
            Me.Cursor = Cursors.Default
        End If



        ' Key 88 is X: after confirmation, it clears the tick flag of each row in the grid with
        ' one UPDATE per row, keyed by the first column's idtransazione.
        If eventArgs.KeyCode = 88 Then 'X 'Elimina spunta


            If MsgBox(S_Ask_UnFlagtAll(), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            DataGrid1.Rows(0).Selected = True
            C_rig = 0
            ' C_rig runs from 0 to Rows.Count minus 1, so only rows currently in the grid are
            ' changed.
            Do Until C_rig = DataGrid1.Rows.Count
                sql = "update " & NomeContabilità & "  set spunta=0 where  idtransazione=" & DataGrid1.Rows(C_rig).Cells(0).Value
                cn.Execute(sql)
                C_rig = C_rig + 1

            Loop

            ' Close_rrcd and Ridimensiona run once after all UPDATEs, not once per row.
            Call Close_rrcd()
            Call Ridimensiona()
            Exit Sub
        End If

        ' Key 90 is Z, the mirror of X: it sets Spunta to 1 for each listed row and selects each
        ' row as it is written.
        If eventArgs.KeyCode = 90 Then 'Z 'flag all

            If MsgBox(S_Ask_FlagAll(), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            DataGrid1.Rows(0).Selected = True
            C_rig = 0
            Do Until C_rig = DataGrid1.Rows.Count
                DataGrid1.Rows(C_rig).Selected = True
                sql = "update " & NomeContabilità & "  set Spunta=1 where  idtransazione=" & DataGrid1.Rows(C_rig).Cells(0).Value
                cn.Execute(sql)
                DataGrid1.Rows(C_rig).Selected = True
                C_rig = C_rig + 1
            Loop

            Call Close_rrcd()
            Call Ridimensiona()

            Exit Sub
        End If
        ' Exit Sub keeps normal flow out of the L0 and L1 handlers below.
        Exit Sub
L0:
        Resume Next
L1:
        MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' A double-click copies the row's ids into the filter fields whose box is ticked: Check15
    ''' account, Check17 group, Check10 project, Check8 currency and Check14 contact. Filters whose
    ''' box is not ticked keep their previous value.
    ''' </summary>
    Private Sub DataGrid2_DoubleClick(eventSender As Object, eventArgs As EventArgs) Handles DataGrid2.DoubleClick
        If IsNothing.IsNt(DataGrid2.Rows.Count) Then Exit Sub
        On Error Resume Next
        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = 0
        PosDgv2 = DataGrid2.CurrentRow.Index
        Pos2 = DataGrid2.CurrentRow.Index
        C_rig = Pos2

        If Check15.CheckState = System.Windows.Forms.CheckState.Checked Then C_Conto = DataGrid2.Rows(C_rig).Cells("idconto").Value
        If Check17.CheckState = System.Windows.Forms.CheckState.Checked Then C_gruppoMastro = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("IdGruppo").Value
        If Check10.CheckState = System.Windows.Forms.CheckState.Checked Then C_Progetto = DataGrid2.Rows(C_rig).Cells("IdProgetto").Value
        If Check8.CheckState = System.Windows.Forms.CheckState.Checked Then C_Valuta = DataGrid2.Rows(C_rig).Cells("IdValuta").Value
        If Check14.CheckState = System.Windows.Forms.CheckState.Checked Then C_Fornitore = DataGrid2.Rows(C_rig).Cells("idcontatto").Value

        ' Check13 is unticked first, so the reload goes through Ridimensiona rather than
        ' RidimensionaSaldi, the same choice Activated makes from this box.
        Check13.CheckState = System.Windows.Forms.CheckState.Unchecked

        Call Ridimensiona()
        ' TabPage3 is shown, and each combo gets the description for its chosen id through
        ' CaricaValore. Each call passes a table, a shown column or expression, a key column and
        ' the id.
        TabPage3.Visible = True
        TabPage3.Focus()

        DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
        DataCombo1.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
        DcTipo1.Text = CaricaValore("TipoAnagrafica", "TipoAnagrafe", "IdTipoAnagrafica", C_tipo)
        DataContatti.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Fornitore)
        DataContatti.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Fornitore)

        ' sql holds the account description expression. RadioButton0 puts ContoReport first, and
        ' every other case puts NomeConto first.
        If RadioButton2.Checked = True Then
            sql = " NomeConto + ' ' + ContoReport"
        Else
            If RadioButton0.Checked = True Then
                sql = " ContoReport + ' ' + NomeConto"
            Else
                If RadioButton1.Checked = True Then
                    sql = " NomeConto + ' ' + ContoReport"
                Else
                    sql = " NomeConto + ' ' + ContoReport"
                End If
            End If
        End If

        DataBItem.Text = CaricaValore("conti", sql, "idconto", C_Conto)

        Select Case RadioButton3.Checked
            Case True

                sql = "budgetitem +'  '+ Dettagli"
            Case False

                sql = "Dettagli +'  '+ budgetitem"
        End Select


    End Sub

    ''' <summary>
    ''' Saves the grid positions, ignores C and resets the row height on F12. Ctrl with open-bracket
    ''' or F3 shows this grid's help text, and other keys do nothing. Resume Next covers the whole
    ''' handler, so a missing current row is stepped over.
    ''' </summary>
    Private Sub DataGrid2_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles DataGrid2.KeyUp
        On Error Resume Next
        If DataGrid2 Is Nothing Then Exit Sub
        If IsNothing.IsNt(DataGrid2.Rows.Count) Then Exit Sub

        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = 0
        PosDgv2 = DataGrid2.CurrentRow.Index
        If IsNothing.IsNt(eventArgs.KeyCode) Then Exit Sub
        If eventArgs.KeyCode = 67 Then Exit Sub 'C

        If eventArgs.KeyCode = 123 Then
            DataGrid2.RowTemplate.Height = 19
            Exit Sub
        End If
        On Error Resume Next
        If eventArgs.Control And (eventArgs.KeyCode = 219 Or eventArgs.KeyCode = 114) Then
            MsgBox(S_InfoDbC_F() & vbCrLf)
            Exit Sub
        End If
        If Not eventArgs.Control Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' A double-click fills the start date with the exercise start from F_DataEsercizio, and
    ''' C_DataBilancio is reloaded as well.
    ''' </summary>
    Private Sub DataInizio_DoubleClick(sender As Object, e As EventArgs) Handles DataInizio.DoubleClick
        On Error Resume Next
        C_DataBilancio = F_DataBilancio()
        C_DataEsercizio = F_DataEsercizio()

        DataInizio.Text = C_DataEsercizio
    End Sub

    ''' <summary>
    ''' Selecting the whole text on entry makes typing replace the date instead of adding to it.
    ''' </summary>
    Private Sub DataInizio_Enter(eventSender As Object, eventArgs As EventArgs) Handles DataInizio.Enter
        With DataInizio
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter checks the typed value through NumToDate. On success, the value from F_NumToDate
    ''' replaces the text and focus moves to DataFine; otherwise the field is cleared. Other keys
    ''' pass through unchanged.
    ''' </summary>
    Private Sub DataInizio_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles DataInizio.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            If Not IsNothing.IsNt(DataInizio.Text) Then
                Val_Data = DataInizio.Text
                If NumToDate(Val_Data) Then
                    Val_Data = F_NumToDate
                    DataInizio.Text = Val_Data
                    DataFine.Focus()
                Else
                    DataInizio.Text = ""
                End If
            End If
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then

            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The chosen type id goes into C_tipo. CaricaIdFornitori then runs before VisualizzaFiltri,
    ''' the same order the Enter and Tab keys use below.
    ''' </summary>
    Private Sub DCTipo1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DcTipo1.SelectionChangeCommitted

        If DcTipo1.SelectedValue Is Nothing Then Exit Sub
        C_tipo = DcTipo1.SelectedValue
        DcTipo1.Text = DcTipo1.GetItemText(DcTipo1.SelectedItem)
        Call CaricaIdFornitori()
        Call VisualizzaFiltri()
    End Sub

    ''' <summary>
    ''' Same whole-text selection as DataInizio, so a new type replaces the old text.
    ''' </summary>
    Private Sub DCTipo1_Enter(eventSender As Object, eventArgs As EventArgs) Handles DcTipo1.Enter
        With DcTipo1
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub DCTipo1_KeyPress(eventSender As Object, e As KeyPressEventArgs) Handles DcTipo1.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            Call CaricaIdFornitori()
            Call VisualizzaFiltri()
        End If
    End Sub

    Private Sub DCTipo1_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles DcTipo1.KeyUp
        ' Delete without Shift clears the type filter. Unlike the currency combo, no refresh
        ' follows here.
        If Keys.Delete = eventArgs.KeyCode And eventArgs.Shift = 0 Then
            C_tipo = 0
        End If
    End Sub

    ''' <summary>
    ''' Choosing a currency sets C_Valuta, refreshes the filters and moves focus to DataCombo1, the
    ''' project combo.
    ''' </summary>
    Private Sub DCValute_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DCValute.SelectionChangeCommitted
        If DCValute.SelectedValue Is Nothing Then Exit Sub
        C_Valuta = DCValute.SelectedValue
        DCValute.Text = DCValute.GetItemText(DCValute.SelectedItem)

        Call VisualizzaFiltri()
        DataCombo1.Focus()

    End Sub

    Private Sub DCValute_Enter(eventSender As Object, eventArgs As EventArgs) Handles DCValute.Enter
        With DCValute
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub DCValute_KeyPress(eventSender As Object, e As KeyPressEventArgs) Handles DCValute.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Call VisualizzaFiltri()
            DataCombo1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Delete without Shift clears the currency filter and refreshes at once.
    ''' </summary>
    Private Sub DCValute_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles DCValute.KeyUp
        If eventArgs.Shift = 0 And eventArgs.KeyCode = Keys.Delete Then

            C_Valuta = 0
            Call VisualizzaFiltri()
        End If
    End Sub

    ''' <summary>
    ''' The reload runs only while Ripeti is True, which the grid shortcuts set. The closing group
    ''' ids are reloaded first. Check13 is unticked when IsLd reports any of the three
    ''' Gestione_Budget names, and that box then decides between RidimensionaSaldi and Ridimensiona.
    ''' </summary>
    Private Sub MovimentiFiltri_Pd_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If Not Ripeti Then Exit Sub
        C_ChiusuraP = Id_GruppoChiusuraP()
        C_ChiusuraE = Id_GruppoChiusuraE()

        If IsLd("Gestione_BudgetReportAndSAL") Then Check13.CheckState = System.Windows.Forms.CheckState.Unchecked
        If IsLd("Gestione_BudgetReportAndSALExtra") Then Check13.CheckState = System.Windows.Forms.CheckState.Unchecked
        If IsLd("Gestione_BudgetTabUn") Then Check13.CheckState = System.Windows.Forms.CheckState.Unchecked


        Call VisualizzaFiltri()
        If Check13.CheckState = System.Windows.Forms.CheckState.Checked Then
            Call RidimensionaSaldi()
        Else
            Call Ridimensiona()
        End If
    End Sub
End Class
