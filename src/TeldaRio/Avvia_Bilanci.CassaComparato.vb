' Two button handlers for a cash-basis comparative balance form. The Button7 handler checks the
' period dates and resets the shared running totals. It rebuilds the balance tables and chooses,
' for each area 0 to 5, whether debit or credit rows are loaded into StampaBilLocale and
' BilancioSezioniContra. A fixed sequence of SQL updates then fills nulls, mirrors and pads group
' codes, and copies account names before the report opens. The Button12 handler resets Id_Valuta,
' loads another form and hides this one.
Partial Class Avvia_Bilanci
    Inherits Form

    '[ ] AvviaBilanciETS.frm

    Private Sub Button7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button7.Click
        If IsNothing.IsNt(DataInizio.Text) Or IsNothing.IsNt(DataFine.Text) Then
            MsgBox(S_NonCompleto(), MsgBoxStyle.OkOnly)
            DataInizio.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(DataInizio.Text) Or IsNothing.IsNt(DataFine.Text) Then
            MsgBox(S_NonCompleto(), MsgBoxStyle.OkOnly)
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
        If IsNothing.IsNt(C_Progetto) Then
            C_Progetto = 0
        End If
        ' Any state other than Checked, including Indeterminate, becomes Unchecked, so
        ' CBool(Check3.CheckState) below receives only 1 (True) or 0 (False).
        If Check3.CheckState <> System.Windows.Forms.CheckState.Checked Then
            Check3.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        ' These shared accumulators must be zero before CreaTabellaBilanci and
        ' CaricaValoriBilanciCash run, or totals from an earlier run would carry over.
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
        CreaTabellaBilanci()
        CaricaValoriBilanciCash("Euro", DataInizio.Text, DataFine.Text, False, CBool(Check3.CheckState), False, C_Progetto, True)

        Dim CS As Double
        Dim cp As Double
        Dim ci As Integer
        Dim IdQ As Integer
        Dim rsd As ADODB.Recordset
        ' Only rows with IdQuadro 3 to 6 survive, so the per-area loads below start from a table
        ' holding just those quadri.
        sql = "Delete StampaBilLocale Where"
        sql &= vbCrLf & vbTab & "NOT IdQuadro between 3 and 6 "
        cn.Execute(sql)

        ' For each area, cp keeps the larger of ContaPdc and ContaIdC for quadro 3 or 4 rows, and
        ' CS does the same for quadro 5 or 6 rows. Each matching row overwrites the value rather
        ' than adding to it, so the last row read wins. Example: a quadro 3 row with 4 and 7 gives
        ' cp=7, and a quadro 5 row with 5 and 2 gives CS=5.
        For i = 0 To 5
            sql = "select * from BilancioSezioniContraContaRighe where " & _
            " IdAreaBil =" & i
            cp = 0
            CS = 0
            ci = i
            ' rsd is the shared rrcd1 object rather than a new recordset, so it must be closed
            ' before the next Open on the following pass.
            rsd = rrcd1
            rsd.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do While Not rsd.EOF
                IdQ = rsd.Fields("idquadro").Value
                ci = i
                Select Case rsd.Fields("idquadro").Value
                    Case 3
                        cp = rsd.Fields("ContaPdc").Value
                        If rsd.Fields("ContaIdC").Value > rsd.Fields("ContaPdc").Value Then
                            cp = rsd.Fields("ContaIdC").Value
                        End If
                    Case 4
                        cp = rsd.Fields("ContaPdc").Value
                        If rsd.Fields("ContaIdC").Value > rsd.Fields("ContaPdc").Value Then
                            cp = rsd.Fields("ContaIdC").Value
                        End If
                    Case 5
                        CS = rsd.Fields("ContaPdc").Value
                        If rsd.Fields("ContaIdC").Value > rsd.Fields("ContaPdc").Value Then
                            CS = rsd.Fields("ContaIdC").Value
                        End If
                    Case 6
                        CS = rsd.Fields("ContaPdc").Value
                        If rsd.Fields("ContaIdC").Value > rsd.Fields("ContaPdc").Value Then
                            CS = rsd.Fields("ContaIdC").Value
                        End If
                End Select
                rsd.MoveNext()
            Loop
            rsd.Close()
            rsd = Nothing
            ' A tie, or an area with no rows (cp=CS=0), takes the credit branch. Debit uses quadro
            ' 3, except area 0, which uses 4. With cp=7 and CS=5 in area 2, the call is
            ' CaricaDareBilLocale(2, 3).
            If cp > CS Then
                IdQ = 3
                If ci = 0 Then
                    IdQ = 4
                End If
                CaricaDareBilLocale(ci, IdQ)
            Else
                ' The credit side uses quadro 5, but area 0 uses 6.
                IdQ = 5
                If ci = 0 Then
                    IdQ = 6
                End If
                CaricaAvereBilLocale(ci, IdQ)
            End If
        Next
        ' One or more rows with a NULL idd in the area selects the debit loader; otherwise the
        ' credit loader runs.
        For i = 0 To 5
            sql = "select * from BilancioSezioniContra where " & _
            " IdAreaBil =" & i & " and idd is NULL"
            rsd = rrcd1
            rsd.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rsd.EOF Then
                rsd.Close()
                CaricaDareBSC(i)
            Else
                rsd.Close()
                CaricaAvereBSC(i)
            End If
            rsd = Nothing
        Next
        ' 2

        sql = " UPDATE BilancioSezioniContra set Ordine  = 5 "
        cn.Execute(sql)

        ' V-prefixed groups move to area 99 here, and the same move is made in
        ' BilancioSezioniContra further down, so the name lookups still match on IdAreaBil.
        sql = " UPDATE StampaBilLocale set IdAreaBil = 99 where idgruppi Like 'V%' "
        cn.Execute(sql)

        ' Null amounts on each side become 0. A displayed R group code falls back to its base code
        ' only when a base code exists.
        sql = " UPDATE BilancioSezioniContra set SaldoD = 0 where  SaldoD IS NULL "
        cn.Execute(sql)

        sql = " UPDATE BilancioSezioniContra set SaldoPrD = 0 where  SaldoPrD IS NULL "
        cn.Execute(sql)

        sql = " UPDATE BilancioSezioniContra set SaldoCurrD = 0 where  SaldoCurrD IS NULL "
        cn.Execute(sql)

        sql = " UPDATE BilancioSezioniContra set SaldoCurrPrD = 0 where  SaldoCurrPrD  IS NULL "
        cn.Execute(sql)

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

        ' 3

        sql = " UPDATE BilancioSezioniContra set IdGruppiD = IdGruppiA where idgruppiD IS NULL "
        cn.Execute(sql)

        sql = " UPDATE BilancioSezioniContra set IdGruppiA = IdGruppiD where idgruppiA IS NULL "
        cn.Execute(sql)


        sql = " UPDATE BilancioSezioniContra set IdGruppiRD = IdGruppiA where idgruppiRD IS NULL "
        cn.Execute(sql)

        ' This must follow the previous update, which has just filled IdGruppiRD from IdGruppiA.
        sql = " UPDATE BilancioSezioniContra set IdGruppiRA = IdGruppiRD where idgruppiRA IS NULL "
        cn.Execute(sql)

        '4
        sql = " UPDATE BilancioSezioniContra set IdQuadroD = Ordine "
        cn.Execute(sql)

        sql = " UPDATE BilancioSezioniContra set IdQuadroA = Ordine "
        cn.Execute(sql)

        ' Single-digit A codes are given a zero-padded display code. For example, 'A.1' becomes
        ' 'A.01'. This overwrites any IdGruppiRD set earlier, but only where idgruppiD matches
        ' exactly.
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

        sql = " UPDATE BilancioSezioniContra set BudgetItem = BudgetItemD WHERE not BudgetItemD is null"
        cn.Execute(sql)
        ' SQL AND binds before OR, so this reads as (BudgetItemA > BudgetItemD and BudgetItemA not
        ' null) or BudgetItem null.
        sql = " UPDATE BilancioSezioniContra set BudgetItem = BudgetItemA where BudgetItemA > BudgetItemD and not BudgetItemA is null OR BudgetItem Is null"
        cn.Execute(sql)

        ' Debit names come from the StampaBilLocale quadro 3 row with the same display code and
        ' area, and only names that are still missing are filled.
        sql = " UPDATE BilancioSezioniContra set NomeContoD = "
        sql &= vbCrLf & " (Select Nomeconto from StampaBilLocale "
        sql &= vbCrLf & "where "
        sql &= vbCrLf & "IdGruppiR  = BilancioSezioniContra.IdGruppiRD "
        sql &= vbCrLf & "AND IdAreaBil  = BilancioSezioniContra.IdAreaBil "
        sql &= vbCrLf & "AND IdQuadro  =3 "
        sql &= vbCrLf & "and not NomeConto IS NULL) "
        sql &= vbCrLf & "WHERE NomeContoD is NULL "
        cn.Execute(sql)
        ' Credit names are looked up the same way, using quadro 5 rows.
        sql = " UPDATE BilancioSezioniContra set NomeContoA = "
        sql &= vbCrLf & " (Select Nomeconto from StampaBilLocale "
        sql &= vbCrLf & "where "
        sql &= vbCrLf & "IdGruppiR  = BilancioSezioniContra.IdGruppiRA "
        sql &= vbCrLf & "AND IdAreaBil  = BilancioSezioniContra.IdAreaBil "
        sql &= vbCrLf & "AND IdQuadro  =5 "
        sql &= vbCrLf & "and not NomeConto IS NULL) "
        sql &= vbCrLf & "WHERE NomeContoA is NULL "


        cn.Execute(sql)

        ' The report opens only after every table update above has been executed.
        ProgressBar1.Visible = False
        AccessReport(Percorso_db, "BilancioSezioniContraComp", 2)

        Close_rrcd()
    End Sub

    Private Sub Button12_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button12.Click
        ' Id_Valuta is set to 0 before the other form loads.
        Id_Valuta = 0
        Call LoadForm("preparaMastri_Acces", True)

        Hide()
    End Sub
End Class
