' Builds the tables behind the RelazioneMissione report for the date range typed on the form. It
' checks the two date fields and resets the shared memo and total fields, then rebuilds the
' balance tables through CreaTabellaBilanci and CaricaValoriBilanci and keeps only sections 3 to 6
' of StampaBilLocale. Two passes over areas 0 to 5 choose, for each area, a Dare or Avere loader
' for StampaBilLocale and then for BilancioSezioniContra. A run of UPDATE statements then fills
' gaps and aligns codes in BilancioSezioniContra, and the report form is opened.
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Partial Class Avvia_Bilanci
    Inherits System.Windows.Forms.Form

    Private Sub Button18_Click(sender As System.Object, e As System.EventArgs) Handles Button18.Click
        Dim stDataInizioSel As String
        Dim stDataFineSel As String
        Dim TipoBilancio As String
        Dim RighePrec As Boolean
        Dim Somma As Boolean
        Dim HideColoumn As Boolean
        Dim memIdArea As Integer
        Dim memIdQuadro As Integer

        ' If either date field fails IsNt, the user sees the S_NonCompleto message and focus
        ' returns to the start date.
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

        ' Text that is not a date returns focus to that field with no message.
        If Not IsDate(DataInizio.Text) Then
            DataInizio.Focus()
            Exit Sub


        End If
        If Not IsDate(DataFine.Text) Then
            DataFine.Focus()
            Exit Sub


        End If
        Cursor = Cursors.WaitCursor

        ' Memo and running-total fields go back to zero or empty so values from an earlier click
        ' don't carry into this run.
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

        TipoBilancio = "Euro"

        stDataInizioSel = DataInizio.Text
        stDataFineSel = DataFine.Text
        ' Somma is True for both Checked and Indeterminate, because only Unchecked equals 0.
        Somma = (Check3.CheckState <> 0)
        RighePrec = False
        HideColoumn = False

        CaricaValoriBilanci("Euro", stDataInizioSel, stDataFineSel, HideColoumn, Somma, RighePrec, C_Progetto, True)
        ' Keeps only sections 3 to 6. Rows whose IdQuadro is NULL survive, because NOT applied to
        ' an unknown comparison is not true.
        sql = "Delete StampaBilLocale Where"
        sql = sql & vbCrLf & vbTab & "NOT IdQuadro between 3 and 6 "
        cn.Execute(sql)


        ' For each area, the last row of section 3 or 4 sets ImportoC and the last row of section
        ' 5 or 6 sets ImportoD, each taking the larger of ContaPdc and ContaIdC. The locals
        ' declared here hide the outer ImportoD within the loop. Example: section 3 with ContaPdc
        ' 4 and ContaIdC 7 gives ImportoC 7; section 5 with ContaPdc 2 and ContaIdC 1 gives
        ' ImportoD 2; 7 > 2, so the Dare loader runs.
        For i = 0 To 5
            sql = "select * from BilancioSezioniContraContaRighe where " & " IdAreaBil =" & i
            memIdArea = i
            Dim ImportoC As Double
            Dim ImportoD As Double


            ImportoC = 0
            ImportoD = 0
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            While Not rrcd1.EOF
                memIdQuadro = CInt(rrcd1.Fields("idquadro").Value)
                memIdArea = i
                Select Case rrcd1.Fields("idquadro").Value
                    Case 3
                        ImportoC = rrcd1.Fields("ContaPdc").Value


                        If rrcd1.Fields("ContaIdC").Value > rrcd1.Fields("ContaPdc").Value Then ImportoC = rrcd1.Fields("ContaIdC").Value


                    Case 4
                        ImportoC = rrcd1.Fields("ContaPdc").Value

                        If rrcd1.Fields("ContaIdC").Value > rrcd1.Fields("ContaPdc").Value Then ImportoC = rrcd1.Fields("ContaIdC").Value

                    Case 5
                        ImportoD = rrcd1.Fields("ContaPdc").Value


                        If rrcd1.Fields("ContaIdC").Value > rrcd1.Fields("ContaPdc").Value Then ImportoD = rrcd1.Fields("ContaIdC").Value

                    Case 6
                        ImportoD = rrcd1.Fields("ContaPdc").Value


                        If rrcd1.Fields("ContaIdC").Value > rrcd1.Fields("ContaPdc").Value Then ImportoD = rrcd1.Fields("ContaIdC").Value

                End Select
                rrcd1.MoveNext()
            End While
            rrcd1.Close()


            ' A tie goes to the Avere branch. Area 0 uses sections 4 and 6, and every other area
            ' uses 3 and 5.
            If ImportoC > ImportoD Then

                memIdQuadro = 3
                If memIdArea = 0 Then
                    memIdQuadro = 4
                End If
                CaricaDareBilLocale(memIdArea, memIdQuadro)

            Else
                memIdQuadro = 5
                If memIdArea = 0 Then
                    memIdQuadro = 6
                End If
                CaricaAvereBilLocale(memIdArea, memIdQuadro)
            End If

        Next


        ' An area with at least one row where idd is NULL is loaded through CaricaDareBSC,
        ' otherwise through CaricaAvereBSC. The recordset is closed first so rrcd1 is free for
        ' reuse.
        For i = 0 To 5
            sql = "select * from BilancioSezioniContra where " & " IdAreaBil =" & i & " and idd is NULL"

            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd1.EOF Then
                rrcd1.Close()
                CaricaDareBSC(i)
            Else
                rrcd1.Close()
                CaricaAvereBSC(i)

            End If
        Next

        ' Rows whose group code starts with V are moved to area 99.
        sql = " UPDATE StampaBilLocale set IdAreaBil = 99 where idgruppi Like 'V%' "
        cn.Execute(sql)

        ' Every row gets Ordine 5, which is then copied into IdQuadroD and IdQuadroA further down.
        sql = " UPDATE BilancioSezioniContra set Ordine  = 5 "
        cn.Execute(sql)

        ' NULL balances on both sides become 0, so they read as zero rather than NULL.
        sql = " UPDATE BilancioSezioniContra set SaldoD = 0 where  SaldoD IS NULL "
        cn.Execute(sql)

        sql = " UPDATE BilancioSezioniContra set SaldoPrD = 0 where  SaldoPrD IS NULL "
        cn.Execute(sql)

        sql = " UPDATE BilancioSezioniContra set SaldoCurrD = 0 where  SaldoCurrD IS NULL "
        cn.Execute(sql)


        sql = " UPDATE BilancioSezioniContra set SaldoCurrPrD = 0 where  SaldoCurrPrD  IS NULL "
        cn.Execute(sql)


        ' A missing print code falls back to the raw group code on the same side.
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

        ' The order matters. D is filled from A, then A from D, then RD from A, then RA from RD.
        ' Example: D NULL, A 'B.2', RD and RA NULL ends with all four set to 'B.2'. A row with
        ' neither D nor A stays NULL.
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


        ' A single-digit code A.1 to A.9 gets a zero-padded RD, even if RD was already set, so
        ' text order matches numeric order ('A.02' sorts before 'A.10', while 'A.2' would sort
        ' after it).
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


        ' V codes on either side go to area 99, matching what was done in StampaBilLocale.
        sql = " UPDATE BilancioSezioniContra set IdAreaBil = 99 where idgruppiD Like 'V%' "

        cn.Execute(sql)

        sql = " UPDATE BilancioSezioniContra set IdAreaBil = 99 where idgruppiA Like 'V%' "

        cn.Execute(sql)

        ' BudgetItem first takes the Dare value when it exists.
        sql = " UPDATE BilancioSezioniContra set BudgetItem = BudgetItemD WHERE not BudgetItemD is null"
        cn.Execute(sql)
        ' AND binds tighter than OR, so this reads (A > D and A not NULL) OR BudgetItem is NULL.
        ' Example: D 3, A 8 gives 8. D NULL, A 5 gives 5 only through the BudgetItem IS NULL arm.
        sql = " UPDATE BilancioSezioniContra set BudgetItem = BudgetItemA where BudgetItemA > BudgetItemD and not BudgetItemA is null OR BudgetItem Is null"
        cn.Execute(sql)

        ' A missing Dare account name is taken from the section 3 StampaBilLocale row with the
        ' same print code and area. If no row matches, it stays NULL. More than one match makes
        ' the scalar subquery fail.
        sql = " UPDATE BilancioSezioniContra set NomeContoD = "
        sql = sql & vbCrLf & " (Select Nomeconto from StampaBilLocale "
        sql = sql & vbCrLf & "where "
        sql = sql & vbCrLf & "IdGruppiR  = BilancioSezioniContra.IdGruppiRD "
        sql = sql & vbCrLf & "AND IdAreaBil  = BilancioSezioniContra.IdAreaBil "
        sql = sql & vbCrLf & "AND IdQuadro  =3 "
        sql = sql & vbCrLf & "and not NomeConto IS NULL) "
        sql = sql & vbCrLf & "WHERE NomeContoD is NULL "
        cn.Execute(sql)

        ' Same lookup for the Avere name, using section 5 rows.
        sql = " UPDATE BilancioSezioniContra set NomeContoA = "
        sql = sql & vbCrLf & " (Select Nomeconto from StampaBilLocale "
        sql = sql & vbCrLf & "where "
        sql = sql & vbCrLf & "IdGruppiR  = BilancioSezioniContra.IdGruppiRA "
        sql = sql & vbCrLf & "AND IdAreaBil  = BilancioSezioniContra.IdAreaBil "
        sql = sql & vbCrLf & "AND IdQuadro  =5 "
        sql = sql & vbCrLf & "and not NomeConto IS NULL) "
        sql = sql & vbCrLf & "WHERE NomeContoA is NULL "
        cn.Execute(sql)


        ' The Mastro text in sections 3 to 6 is prefixed with its print code and a space.
        sql = "Update   StampaBilLocale SET Mastro = IdGruppiR +' '+ Mastro WHERE  (IdQuadro Between 3 and 6)"
        cn.Execute(sql)


        ' The report form opens on the prepared tables, and this form is hidden but not closed.
        TreatForms.LoadForm("RelazioneMissione", True)

        Me.Hide()


    End Sub

End Class
