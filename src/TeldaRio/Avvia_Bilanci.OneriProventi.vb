' Builds balance-sheet reports from the period and project chosen on the form, and manages those
' input controls. Command11 and Command84 both check the two date boxes, rebuild the working
' tables with CreaTabellaBilanci, fill them through CaricaValoriBilanci, reshape the rows with SQL
' over the shared connection cn, and then open an Access report. Command11 also walks areas 0 to 5
' to pick a debit or credit side for each area, then normalizes BilancioSezioniContra so that both
' columns of the layout carry codes, balances and names. The date and project handlers share
' C_Progetto, Val_Data and valida with the build handlers, so the project picked in the combo box
' is the one passed to the loader. Command75 and Command90 hide this form and open another one;
' Command4 closes it.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports Microsoft.Office.Interop
Partial Friend Class Avvia_Bilanci
	Inherits System.Windows.Forms.Form

    Private Sub Command11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command11.Click
        On Error GoTo gesterr
        ' Empty date fields stop the build before anything is written, and focus goes back to the
        ' start date.
        If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
            MsgBox(S_NonCompleto)
            DataInizio.Focus()
            Exit Sub
        End If

        If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
            MsgBox(S_NonCompleto)
            DataInizio.Focus()
            Exit Sub
        End If

        ' Text that IsDate cannot read as a date stops the build with no message; only the focus
        ' moves to the box that failed.
        If IsDate(DataInizio.Text) = False Then
            DataInizio.Focus()
            Exit Sub
        End If
        If IsDate(DataFine.Text) = False Then
            DataFine.Focus()
            Exit Sub
        End If

        ' A missing project becomes 0 before it is passed to CaricaValoriBilanci.
        If IsNt(C_Progetto) Then
            C_Progetto = 0
        End If


        ' Any state other than Checked, Indeterminate included, is forced to Unchecked. Without
        ' this, CBool of Indeterminate (2) would be True, so only a checked box now makes Tutte
        ' True.
        If Check3.CheckState <> System.Windows.Forms.CheckState.Checked Then
            Check3.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
    

        ' Clears the shared memo keys and the debit (D) and credit (A) running totals before the
        ' loaders run, so values left from an earlier build are not carried in.
        MemOrdine = 0
        MemIdMacro = 0
        MemIdAreaBil = 0
        memIdPr = 0
        MemIdGruppi = ""
        ImportoD = 0
        ImportoSottocontoD = 0
        ImportoContoD = 0
        ImportoMastroD = 0
        ImportoA = 0
        ImportoSottocontoA = 0
        ImportoContoA = 0
        ImportoMastroA = 0


        ' The tables are rebuilt before CaricaValoriBilanci fills them.
        CreaTabellaBilanci()

        Dim Prodotto As String
        Prodotto = "Euro"

        Dim DataInizioM As String
        Dim DataFineM As String
        Dim Tutte As Boolean
        Dim Prog As Boolean
        Dim Connessione As Boolean
        DataInizioM = DataInizio.Text
        DataFineM = DataFine.Text
        Tutte = CBool(Check3.CheckState)
        Prog = False
        Connessione = False

        CaricaValoriBilanci("Euro", DataInizioM, DataFineM, Connessione, Tutte, Prog, C_Progetto, True)
        ' Only quadri 3 to 6 are kept; every other row of StampaBilLocale is removed before the
        ' area scan.
        sql = "Delete StampaBilLocale Where"
        sql = sql & vbCrLf & vbTab & "NOT IdQuadro between 3 and 6 "
        cn.Execute(sql)
        i = 0
        Dim ImportoDare As Double
        Dim ImportoAvere As Double
        Dim VarIdQuadro As Integer
        Dim VarMemIdquadro As Integer

        ' For each area from 0 to 5, the row counts in BilancioSezioniContraContaRighe decide the
        ' side. Quadri 3 and 4 set the debit figure and quadri 5 and 6 set the credit figure, each
        ' taking the larger of ContaPdc and ContaIdC. For example, quadro 3 with ContaPdc 7 and
        ' ContaIdC 9 gives ImportoDare 9. Values are assigned, not added, so when several rows
        ' fall on one side the last one read wins.
        Do
            ImportoDare = 0
            ImportoAvere = 0
            ' VarMemIdquadro holds the area number, not a quadro, and it is what the loaders below
            ' receive as their first argument.
            VarMemIdquadro = i
            sql = "select * from BilancioSezioniContraContaRighe where " & _
                   " IdAreaBil =" & i


            rrcd1 = New ADODB.Recordset
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While rrcd1.EOF = False
                VarIdQuadro = rrcd1("idquadro").Value()
                VarMemIdquadro = i

                Select Case rrcd1("idquadro").Value
                    Case 3
                        ImportoDare = rrcd1("ContaPdc").Value
                        If rrcd1("ContaIdC").Value > rrcd1("ContaPdc").Value Then
                            ImportoDare = rrcd1("ContaIdC").Value
                        End If

                    Case 4
                        ImportoDare = rrcd1("ContaPdc").Value
                        If rrcd1("ContaIdC").Value > rrcd1("ContaPdc").Value Then
                            ImportoDare = rrcd1("ContaIdC").Value
                        End If

                    Case 5
                        ImportoAvere = rrcd1("ContaPdc").Value
                        If rrcd1("ContaIdC").Value > rrcd1("ContaPdc").Value Then
                            ImportoAvere = rrcd1("ContaIdC").Value
                        End If

                    Case 6
                        ImportoAvere = rrcd1("ContaPdc").Value
                        If rrcd1("ContaIdC").Value > rrcd1("ContaPdc").Value Then
                            ImportoAvere = rrcd1("ContaIdC").Value
                        End If
                End Select
                rrcd1.MoveNext()
            Loop
            rrcd1.Close()
            rrcd1 = New ADODB.Recordset
            ' Ties go to the credit side: with 4 on each side CaricaAvereBilLocale runs. Area 0 is
            ' always loaded as quadro 4 (debit) or 6 (credit). Other areas use 3 on the debit side
            ' and 5 on the credit side.
            If ImportoDare > ImportoAvere Then
                VarIdQuadro = 3
                If VarMemIdquadro = 0 Then
                    VarIdQuadro = 4
                End If
                CaricaDareBilLocale(VarMemIdquadro, VarIdQuadro)

            Else
                VarIdQuadro = 5
                If VarMemIdquadro = 0 Then
                    VarIdQuadro = 6
                End If
                CaricaAvereBilLocale(VarMemIdquadro, VarIdQuadro)


            End If
            i = i + 1
       
        Loop While i <= 5

        ' Second pass over areas 0 to 5: if an area has at least one BilancioSezioniContra row
        ' with idd NULL, CaricaDareBSC runs for it, otherwise CaricaAvereBSC.
        i = 0
        'do sottoconto derivabile
        Do
            sql = "select * from BilancioSezioniContra where " & _
                      " IdAreaBil =" & i & " and idd is NULL"


            rrcd1 = New ADODB.Recordset
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' Only whether a row exists matters, and the recordset is closed before either loader
            ' runs.
            If rrcd1.EOF = False Then
                rrcd1.Close()
                CaricaDareBSC(i)
            Else
                rrcd1.Close()
                CaricaAvereBSC(i)
            End If
            rrcd1 = New ADODB.Recordset
            i = i + 1
        Loop While i <= 5

        ' Rows in StampaBilLocale whose group code starts with V move to area 99;
        ' BilancioSezioniContra gets the same treatment further down, through both its D and A
        ' codes.
        sql = " UPDATE StampaBilLocale set IdAreaBil = 99 where idgruppi Like 'V%' "
        cn.Execute(sql)

        ' Every row gets Ordine 5, which is later copied into both IdQuadroD and IdQuadroA.
        sql = " UPDATE BilancioSezioniContra set Ordine  = 5 "
        cn.Execute(sql)

        ' Null balances become 0 on each side, so later comparisons and sums meet numbers rather
        ' than nulls.
        sql = " UPDATE BilancioSezioniContra set SaldoD = 0 where  SaldoD IS NULL "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set SaldoPrD = 0 where  SaldoPrD IS NULL "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set SaldoCurrD = 0 where  SaldoCurrD IS NULL "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set SaldoCurrPrD = 0 where  SaldoCurrPrD  IS NULL "
        cn.Execute(sql)
        ' An unset report group code RD falls back to the debit group code; 193 does the same for
        ' the credit side.
        sql = " UPDATE BilancioSezioniContra set IdGruppiRD = IdGruppiD  where not IdGruppiD IS NULL and IdGruppiRD IS NULL"
        cn.Execute(sql)

        sql = " UPDATE BilancioSezioniContra set SaldoA = 0 where  SaldoA IS NULL "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set SaldoPrA = 0 where  SaldoPrA IS NULL "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set SaldoCurrA = 0 where  SaldoCurrA IS NULL "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set SaldoCurrPrA = 0 where  SaldoCurrPrA  IS NULL "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set IdGruppiRA = IdGruppiA  where not IdGruppiA IS NULL and IdGruppiRA IS NULL"
        cn.Execute(sql)
        ' The group codes are mirrored, so a side with no code takes the other side's code. Order
        ' matters: IdGruppiRD is filled from IdGruppiA only after IdGruppiA may itself have been
        ' copied from IdGruppiD, and RA then copies RD. A row ends with all four codes set unless
        ' both IdGruppiD and IdGruppiA were null.
        sql = " UPDATE BilancioSezioniContra set IdGruppiD = IdGruppiA where idgruppiD IS NULL "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set IdGruppiA = IdGruppiD where idgruppiA IS NULL "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set IdGruppiRD = IdGruppiA where idgruppiRD IS NULL "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set IdGruppiRA = IdGruppiRD where idgruppiRA IS NULL "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set IdQuadroD = Ordine "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set IdQuadroA = Ordine "
        cn.Execute(sql)


        ' Single-digit A codes are zero-padded in IdGruppiRD only, so idgruppiD 'A.3' gives
        ' 'A.03'. As text, 'A.03' then sorts before 'A.10'.
        sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.01' where idgruppiD = 'A.1' "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.02' where idgruppiD = 'A.2' "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.03' where idgruppiD = 'A.3' "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.04' where idgruppiD = 'A.4' "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.05' where idgruppiD = 'A.5' "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.06' where idgruppiD = 'A.6' "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.07' where idgruppiD = 'A.7' "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.08' where idgruppiD = 'A.8' "
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.09' where idgruppiD = 'A.9' "
        cn.Execute(sql)


        sql = " UPDATE BilancioSezioniContra set IdAreaBil = 99 where idgruppiD Like 'V%' "
        cn.Execute(sql)


        sql = " UPDATE BilancioSezioniContra set IdAreaBil = 99 where idgruppiA Like 'V%' "
        cn.Execute(sql)

        ' BudgetItem first takes the debit value when there is one. The next statement replaces it
        ' with the credit value when that is larger, so D 10 and A 15 give 15. Because AND binds
        ' tighter than OR, every row whose BudgetItem is still null also takes BudgetItemA, even
        ' when BudgetItemA is null.
        sql = " UPDATE BilancioSezioniContra set BudgetItem = BudgetItemD WHERE not BudgetItemD is null"
        cn.Execute(sql)
        sql = " UPDATE BilancioSezioniContra set BudgetItem = BudgetItemA where BudgetItemA > BudgetItemD and not BudgetItemA is null OR BudgetItem Is null"
        cn.Execute(sql)

        ' Debit-side names are looked up in StampaBilLocale by report group code and area, using
        ' quadro 3 rows only; 251 does the same for the credit side with quadro 5. With no match
        ' the name stays null. The subquery must return at most one row, or the UPDATE fails and
        ' control jumps to gesterr.
        sql = " UPDATE BilancioSezioniContra set NomeContoD = "
        sql = sql & vbCrLf & " (Select Nomeconto from StampaBilLocale "
        sql = sql & vbCrLf & "where "
        sql = sql & vbCrLf & "IdGruppiR  = BilancioSezioniContra.IdGruppiRD "
        sql = sql & vbCrLf & "AND IdAreaBil  = BilancioSezioniContra.IdAreaBil "
        sql = sql & vbCrLf & "AND IdQuadro  =3 "
        sql = sql & vbCrLf & "and not NomeConto IS NULL) "
        sql = sql & vbCrLf & "WHERE NomeContoD is NULL "
        cn.Execute(sql)

        sql = " UPDATE BilancioSezioniContra set NomeContoA = "
        sql = sql & vbCrLf & " (Select Nomeconto from StampaBilLocale "
        sql = sql & vbCrLf & "where "
        sql = sql & vbCrLf & "IdGruppiR  = BilancioSezioniContra.IdGruppiRA "
        sql = sql & vbCrLf & "AND IdAreaBil  = BilancioSezioniContra.IdAreaBil "
        sql = sql & vbCrLf & "AND IdQuadro  =5 "
        sql = sql & vbCrLf & "and not NomeConto IS NULL) "
        sql = sql & vbCrLf & "WHERE NomeContoA is NULL "
        cn.Execute(sql)

        ProgressBar1.Visible = False
        ' The report is opened only after every update above has run; Close_rrcd follows it.
        AccessReport(Percorso_db, "BilancioSezioniContra", 2)
        Close_rrcd()
        Exit Sub
gesterr:
        ' Any runtime error is shown to the user and the build stops. Later steps and the report
        ' do not run.
        MsgBox(Err.Description)
        Exit Sub

    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Id_Valuta is reset to 0 before EstrazioneFlussi is opened. This form is hidden, not closed,
    ''' so its control values remain when it is shown again.
    ''' </summary>
    Private Sub Command75_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Id_Valuta = 0
        LoadForm("EstrazioneFlussi", True)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Builds the simpler BilancioNoval report. It uses the same date checks and loader as
    ''' Command11 but makes no side decision: it only prefixes each Mastro in quadri 3 to 6 with its
    ''' group code, so IdGruppiR 'A.1' and Mastro 'X' become 'A.1 X'.
    ''' </summary>
    Private Sub Command84_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command84.Click
        Dim DataInizioM As String
        Dim DataFineM As String
        Dim Tutte As Boolean
        Dim Prog As Boolean
        Dim Connessione As Boolean

        If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
            MsgBox(S_NonCompleto)
            DataInizio.Focus()
            Exit Sub
        End If

        If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
            MsgBox(S_NonCompleto)
            DataInizio.Focus()
            Exit Sub
        End If

        If IsDate(DataInizio.Text) = False Then
            DataInizio.Focus()
            Exit Sub
        End If
        If IsDate(DataFine.Text) = False Then
            DataFine.Focus()
            Exit Sub
        End If
        ' The wait cursor covers the long load and is put back to default once the report call
        ' returns.
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        CreaTabellaBilanci()

        Dim Prodotto As String
        Prodotto = "Euro"

        DataInizioM = DataInizio.Text
        DataFineM = DataFine.Text
        Tutte = CBool(Check3.CheckState)
        Prog = False
        Connessione = False

        CaricaValoriBilanci(Prodotto, DataInizioM, DataFineM, Connessione, Tutte, Prog, C_Progetto, True)
        sql = "Update   StampaBilLocale SET " & _
                "Mastro = IdGruppiR +' '+ Mastro WHERE  (IdQuadro Between 3 and 6)"
        cn.Execute(sql)

        RefreshLinks()

        AccessReport(Percorso_db, "BilancioNoval", 2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub


    End Sub

    Private Sub Command90_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command90.Click
        Id_Valuta = 0
        LoadForm("preparaMastri_Acces", True)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Selecting the whole text on entry lets typing replace the date in one go.
    ''' </summary>
    Private Sub DataFine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataFine.Enter
        With DataFine
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    ''' <summary>
    ''' On Enter (13), a non-empty date goes through Formatta_data. Only when valida comes back True
    ''' is the formatted text written back and focus moved to the project box; otherwise the text is
    ''' left as typed.
    ''' </summary>
    Private Sub Datafine_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataFine.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If Not IsNt(DataFine.Text) Then
                Val_Data = DataFine.Text
                Formatta_data(Val_Data, valida)
                If valida Then
                    DataFine.Text = Val_Data
                    DataProgetto.Focus()
                End If
            End If
        End If
        ' The key is echoed back from KeyAscii, and a code of 0 is swallowed by marking it
        ' handled.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Empty boxes default to the whole calendar year after the year of F_DataBilancio: a balance
    ''' date in year Y gives 1 January to 31 December of Y+1. Both boxes are filled here, on entry
    ''' to the start date.
    ''' </summary>
    Private Sub DataInizio_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataInizio.Enter
        If IsNt(DataInizio.Text) Then
            DataInizio.Text = DateSerial(Year(F_DataBilancio()) + 1, 1, 1)
        End If
        If IsNt(DataFine.Text) Then
            DataFine.Text = DateSerial(Year(F_DataBilancio()) + 1, 12, 31)
        End If

        With DataInizio

            .SelectionStart = 0
            .SelectionLength = Len(.Text)

        End With
    End Sub

    ''' <summary>
    ''' Same Enter handling as DataFine, except that a valid start date moves focus to DataFine.
    ''' </summary>
    Private Sub DataInizio_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataInizio.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If Not IsNt(DataInizio.Text) Then
                Val_Data = DataInizio.Text
                Formatta_data(Val_Data, valida)
                If valida Then
                    DataInizio.Text = Val_Data
                    DataFine.Focus()
                End If
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A null SelectedValue leaves C_Progetto unchanged. Otherwise the id is stored, and the text
    ''' is set from the item and then re-read from progetti by that id, so the box shows titolobreve
    ''' for the stored project.
    ''' </summary>
    Private Sub DataProgetto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataProgetto.SelectionChangeCommitted
        If DataProgetto.SelectedValue Is Nothing Then
        Else
            C_Progetto = DataProgetto.SelectedValue
            DataProgetto.Text = DataProgetto.GetItemText(DataProgetto.SelectedItem)
            If Not IsNt(C_Progetto) Then
                DataProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the combo with every project, ordered by titolobreve and with id as the value. Under
    ''' On Error Resume Next, a failed title lookup for the current project just leaves the text
    ''' unchanged.
    ''' </summary>
    Private Sub CaricaDcProgetti()
        If IsNt(C_Progetto) Then C_Progetto = 0


        sql = "Select id,titolobreve from progetti order by titolobreve"
        CaricaCB(DataProgetto, sql, "TitoloBreve", "id")

        On Error Resume Next
        DataProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)

    End Sub


    ''' <summary>
    ''' Entering the box restores the stored project's title, replacing any filter text typed
    ''' earlier, and selects it.
    ''' </summary>
    Private Sub DataProgetto_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataProgetto.Enter
        If IsNt(C_Progetto) Then C_Progetto = 0

        DataProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
        With DataProgetto
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    ''' <summary>
    ''' F8 without Ctrl refills the list with only the titles that contain the typed text; that text
    ''' passes through Controlla_Likestringa before it goes into the LIKE pattern. Delete without
    ''' Ctrl clears the box and sets the project to 0.
    ''' </summary>
    Private Sub DataProgetto_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataProgetto.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.Modifiers
        If (KeyCode = System.Windows.Forms.Keys.F8 And (Shift And System.Windows.Forms.Keys.Control) = 0) Then
            sql = "Select id,titolobreve from progetti"

            ' The base query has no where, so InStr returns 0 and ' where ' is appended; ' and '
            ' is used only when the base query already has a where.
            Select Case InStr(1, sql, "where", CompareMethod.Binary)
                Case 0
                    sql = sql + vbCrLf & " where "
                Case Else
                    sql = sql + vbCrLf & " and "
            End Select

            sql = sql + vbCrLf & " titolobreve like '%" & Controlla_Likestringa(DataProgetto.Text) & "%' "

            sql = sql + vbCrLf & "  order by titolobreve"
            CaricaCB(DataProgetto, sql, "TitoloBreve", "id")

            On Error Resume Next
            ' After the refill, the text goes back to the stored project's title, so the filter
            ' text does not stay in the box.
            DataProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
            With DataProgetto
                .SelectionStart = 0
                .SelectionLength = Len(.Text)
            End With

        End If
        If (KeyCode = System.Windows.Forms.Keys.Delete And (Shift And System.Windows.Forms.Keys.Control) = 0) Then
            C_Progetto = 0
            DataProgetto.Text = ""
        End If
    End Sub

End Class
