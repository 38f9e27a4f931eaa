' Event handlers on this form check a start and end date, rebuild balance tables in the local
' database, reshape their rows with SQL and then open an Access report from percorso_db. Each
' report button runs the same sequence: it validates the dates, creates the table, loads values
' for the period, adjusts rows, refreshes linked tables and calls AccessReport. The handlers share
' module-level state: the sql string, the cn connection, the rrcd1 recordset, the counter i, and
' markers and totals that Button10 resets. Button14 instead clears Id_Valuta, opens another form
' by name and hides this one.
Friend Partial Class Avvia_Bilanci
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the cash balance for the period, keeps only quadri 3 to 6 and folds quadro 4 into
    ''' quadro 6 before printing BilancioNovalPP.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' Blank fields are checked before date format, so the incomplete-data message appears only
        ' for empty input. A non-date value only moves focus to the field and shows no message.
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
        If Not IsDate(DataInizio.Text) Then

            DataInizio.Focus()
            Exit Sub
        End If
        If Not IsDate(DataFine.Text) Then

            DataFine.Focus()
            Exit Sub
        End If
        ' The wait cursor is set only after validation passes, so an early exit leaves the cursor
        ' as it was.
        Me.Cursor = Cursors.WaitCursor
        Call CreaTabellaBilanci()

        ' Check3's state becomes a Boolean. Checked (1) and Indeterminate (2) both give True.
        Call CaricaValoriBilanciCash("Euro", DataInizio.Text, DataFine.Text, False, CBool(Check3.CheckState), False, C_Progetto, True)

        ' BETWEEN is inclusive, so rows with IdQuadro 3, 4, 5 and 6 survive and all others are
        ' removed.
        sql = "Delete StampaBilLocale Where"
        sql = sql & vbCrLf & vbTab & "NOT IdQuadro between 3 and 6 "
        cn.Execute(sql)


        ' Rows of quadro 4 are relabelled as quadro 6 with Ordine 6, so the report prints them
        ' together with the existing quadro 6 rows.
        sql = "UPDATE StampaBilLocale SET Ordine = 6, IdQuadro = 6  Where"
        sql = sql & vbCrLf & vbTab & "IdQuadro =4 "
        cn.Execute(sql)


        ' Linked tables are refreshed after the local tables are rebuilt and before the report is
        ' opened.
        CollegaTabelleLinked.RefreshLinks()

        AccessReport(percorso_db, "BilancioNovalPP", 2)
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
    End Sub

    ''' <summary>
    ''' Resets the currency id to 0, opens the preparaMastri_Acces form and hides this form.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        Id_Valuta = 0
        Call LoadForm("preparaMastri_Acces", True)
        Me.Hide()

    End Sub


    ''' <summary>
    ''' Builds the CEE-format balance for the period and prints it with the Bilancio2018Msc report.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Ripeti = False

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

        If Not IsDate(DataInizio.Text) Then

            DataInizio.Focus()
            Exit Sub
        End If

        If Not IsDate(DataFine.Text) Then

            DataFine.Focus()
            Exit Sub

        End If

        Dim varSaldoMastro As Boolean
        ' Unchecked (0) gives False. Checked and Indeterminate give True.
        varSaldoMastro = CBool(Check3.CheckState)
        Call CreaTabellaBilanciCEE()
        ' The argument order differs from CaricaValoriBilanciCash: here the saldo-mastro flag is
        ' the fourth argument.
        Call CaricaValoriBilanciCEE("Euro", DataInizio.Text, DataFine.Text, varSaldoMastro, C_Progetto, False, False)
        Call CollegaTabelleLinked.RefreshLinks()
        AccessReport(percorso_db, "Bilancio2018Msc", 2)
        Me.Cursor = Cursors.Default
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Same sequence as Button13, but the CEE balance is printed with the Bilancio2018MscComp
    ''' layout.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Ripeti = False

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

        If Not IsDate(DataInizio.Text) Then

            DataInizio.Focus()
            Exit Sub
        End If

        If Not IsDate(DataFine.Text) Then

            DataFine.Focus()
            Exit Sub

        End If

        Dim varSaldoMastro As Boolean
        varSaldoMastro = CBool(Check3.CheckState)
        Call CreaTabellaBilanciCEE()
        Call CaricaValoriBilanciCEE("Euro", DataInizio.Text, DataFine.Text, varSaldoMastro, C_Progetto, False, False)
        Call CollegaTabelleLinked.RefreshLinks()
        AccessReport(percorso_db, "Bilancio2018MscComp", 2)
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds the cash balance, then fills the contra-section table BilancioSezioniContra area by
    ''' area and prints it as a report of the same name.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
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
        If Not IsDate(DataInizio.Text) Then

            DataInizio.Focus()
            Exit Sub
        End If
        If Not IsDate(DataFine.Text) Then

            DataFine.Focus()
            Exit Sub
        End If
        ' A blank project becomes 0. Any Check3 state other than Checked is forced to Unchecked,
        ' so an Indeterminate box gives False in the CBool below.
        If IsNt(C_Progetto) Then C_Progetto = 0
        If Check3.CheckState <> 1 Then Check3.CheckState = 0

        ' Module-level markers and the Dare (D) and Avere (A) totals start from zero for this run.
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

        Call CreaTabellaBilanci()

        Call CaricaValoriBilanciCash("Euro", DataInizio.Text, DataFine.Text, False, CBool(Check3.CheckState), False, C_Progetto, True)
        sql = "Delete StampaBilLocale Where"
        sql = sql & vbCrLf & vbTab & "NOT IdQuadro between 3 and 6 "
        cn.Execute(sql)

        Dim ImportoSottoconto As Double
        Dim ImportoConto As Double
        Dim MemId As Integer
        Dim IdQuadroSCC As Integer

        ' Areas 0 to 5 are processed in turn through the Ricomincio label, with i as the area
        ' number.
        ProgressBar1.Visible = True
        i = 0
Ricomincio:
        ' MemId takes the area number before the query, so an area with no rows still reaches the
        ' loader with the right id.
        MemId = i
        sql = "select * from BilancioSezioniContraContaRighe where  IdAreaBil =" & i
        ' Both amounts are reset for each area. An area with no rows leaves both at 0, and that
        ' tie sends it to the Avere branch.
        ImportoSottoconto = 0
        ImportoConto = 0
        With rrcd1
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do While Not .EOF

                IdQuadroSCC = !idquadro

                MemId = i

                ' Quadri 3 and 4 set the Dare figure and quadri 5 and 6 set the Avere figure. Each
                ' figure is the larger of ContaPdc and ContaIdC, so ContaPdc 4 with ContaIdC 7
                ' gives 7. A later row of the same kind overwrites an earlier one.
                Select Case !idquadro
                    Case Is = 3
                        ImportoSottoconto = !ContaPdc
                        If !ContaIdC > !ContaPdc Then
                            ImportoSottoconto = !ContaIdC
                        End If
                    Case Is = 4

                        ImportoSottoconto = !ContaPdc
                        If !ContaIdC > !ContaPdc Then
                            ImportoSottoconto = !ContaIdC
                        End If

                    Case Is = 5

                        ImportoConto = !ContaPdc
                        If !ContaIdC > !ContaPdc Then
                            ImportoConto = !ContaIdC
                        End If

                    Case Is = 6
                        ImportoConto = !ContaPdc
                        If !ContaIdC > !ContaPdc Then
                            ImportoConto = !ContaIdC
                        End If


                End Select
                .MoveNext()

            Loop
            .Close()
        End With

        ' The side with the larger amount is loaded. A tie goes to Avere. Area 0 is sent as quadro
        ' 4 or 6, other areas as 3 on the Dare side or 5 on the Avere side.
        If ImportoSottoconto > ImportoConto Then
            ' For example, area 2 with a Dare figure of 8 and an Avere figure of 5 calls
            ' CaricaDareBilLocale(2, 3).
            IdQuadroSCC = 3
            If MemId = 0 Then IdQuadroSCC = 4
            Call CaricaDareBilLocale(MemId, IdQuadroSCC)
        Else
            IdQuadroSCC = 5
            If MemId = 0 Then IdQuadroSCC = 6
            Call CaricaAvereBilLocale(MemId, IdQuadroSCC)
        End If
        i = i + 1
        If i <= 5 Then GoTo Ricomincio

        i = 0
RipeteCalcolo:
        ' An area that has at least one row with a null idd is loaded on the Dare side, otherwise
        ' on the Avere side. The recordset is closed in both branches before the loader runs,
        ' which frees rrcd1 for reuse.
        sql = "select * from BilancioSezioniContra where  IdAreaBil =" & i & " and idd is NULL"
        With rrcd1
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then

                .Close()
                Call CaricaDareBSC(i)
            Else
                .Close()
                Call CaricaAvereBSC(i)
            End If
        End With
        i = i + 1
        If i <= 5 Then GoTo RipeteCalcolo
        ' Rows whose group code starts with V move to area 99. BilancioSezioniContra gets the same
        ' move below, so the area match in the name lookups still pairs them.
        sql = " UPDATE StampaBilLocale set IdAreaBil = 99 where idgruppi Like 'V%' "
        cn.Execute(sql)


        ' Every row gets Ordine 5. This must run before Ordine is copied into IdQuadroD and
        ' IdQuadroA further down.
        sql = " UPDATE BilancioSezioniContra set Ordine  = 5 "
        cn.Execute(sql)


        ' Null balances on both sides become 0, so report totals add numbers instead of nulls.
        sql = " UPDATE BilancioSezioniContra set SaldoD = 0 where  SaldoD IS NULL "
        cn.Execute(sql)

        sql = " UPDATE BilancioSezioniContra set SaldoPrD = 0 where  SaldoPrD IS NULL "
        cn.Execute(sql)

        sql = " UPDATE BilancioSezioniContra set SaldoCurrD = 0 where  SaldoCurrD IS NULL "
        cn.Execute(sql)

        sql = " UPDATE BilancioSezioniContra set SaldoCurrPrD = 0 where  SaldoCurrPrD  IS NULL "
        cn.Execute(sql)

        ' Each reporting code (IdGruppiRD, IdGruppiRA) defaults to its own side's group code
        ' before any cross-filling.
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


        ' Missing codes are then filled from the other side in this order: D from A, A from D, RD
        ' from A, RA from RD. A row with only IdGruppiA 'B.2' ends with 'B.2' in all four columns.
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

        ' Single-digit A codes get zero-padded reporting codes, so in text order A.02 comes before
        ' A.10. Only IdGruppiRD changes, keyed on idgruppiD.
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

        ' BudgetItem first takes the Dare value where one exists.
        sql = " UPDATE BilancioSezioniContra set BudgetItem = BudgetItemD WHERE not BudgetItemD is null"
        cn.Execute(sql)

        ' AND binds tighter than OR, so the Avere value is taken when it is larger or when
        ' BudgetItem is still null. D=3 with A=5 gives 5, and a null D with A=2 gives 2.
        sql = " UPDATE BilancioSezioniContra set BudgetItem = BudgetItemA where BudgetItemA > BudgetItemD and not BudgetItemA is null OR BudgetItem Is null"
        cn.Execute(sql)

        ' Missing Dare names are copied from the quadro 3 rows of StampaBilLocale with the same
        ' reporting code and area. Missing Avere names below come from quadro 5.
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


        AccessReport(percorso_db, "BilancioSezioniContra", 2)


        ' The shared recordset is released once the report has been opened.
        Call Close_rrcd()
        Exit Sub

        Resume Next
    End Sub

End Class
