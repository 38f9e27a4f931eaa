' Posts an asset's depreciation as a pair of double-entry rows and saves the depreciation record
' itself. Registra_PnAmm picks or reuses a transaction number in N_transizione and iii. When it
' reuses a number, it first deletes the old PartitaDoppia rows for it. It then appends one row on
' the fund account and one on the depreciation-quota account, with the form's date, description
' and amounts on opposite sides. SalvataggioAmm writes the asset's cespitiammortamenti row keyed
' by N_riga, storing the current N_transizione and Sede_Passaggio, then sets N_transizione to 0.
' Both methods share these class fields, so the number SalvataggioAmm stores is the one
' Registra_PnAmm set only if Registra_PnAmm ran first.
Partial Friend Class CespitiCorrezione
    Inherits System.Windows.Forms.Form

    Private Sub Registra_PnAmm()
        On Error GoTo ErrRegistra
        ' A negative number, or one for which IsNt is True, means there is no usable transaction
        ' yet: a number is taken through iii, and the current global sede becomes the posting
        ' sede.
        If N_transizione < 0 Then
            AggiornaProgressivoPrimaNotaserie(iii)
            Sede_Passaggio = Id_sedeglobale
            N_transizione = iii
        Else
            If IsNt(N_transizione) = True Then
                AggiornaProgressivoPrimaNotaserie(iii)
                Sede_Passaggio = Id_sedeglobale
                N_transizione = iii
            Else
                ' When a number is reused, its old rows for that sede are deleted so the two rows
                ' below replace them rather than add to them; Sede_Passaggio keeps its earlier
                ' value in this branch.
                iii = N_transizione
                sql = "delete from PartitaDoppia where numerotransazione =" & iii & " and idsede = " & Sede_Passaggio
                EseguiSqlComm(sql)
            End If
        End If
        ' The filter on idtransazione = 0 only serves to open a keyset, pessimistically locked
        ' recordset on the table, so new rows can be appended through it.
        sql = "select * from PartitaDoppia where idtransazione =0"
        rrcd4.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' The first row is the fund account, with the amount on the withdrawal side
        ' (importoprelievi and europrelievi).
        rrcd4.AddNew()
        rrcd4("idGruppo").Value = C_ContoFondoAmm
        rrcd4("idContatto").Value = 0
        rrcd4("IdConto").Value = 0
        rrcd4("idprogetto").Value = 0
        rrcd4("IdValuta").Value = C_Valuta
        rrcd4("Spunta").Value = 0
        rrcd4("definito").Value = -1
        rrcd4("Correzione").Value = 0
        rrcd4("IdProgetto").Value = C_Progetto
        rrcd4("dataTransazione").Value = DataAmm.Text
        rrcd4("dataFattura").Value = DataAmm.Text
        rrcd4("idsede").Value = Sede_Passaggio
        rrcd4("numerotransazione").Value = iii
        Dim Descr As String
        Descr = "Amm. Esercizio  " & Descrizione.Text
        rrcd4("Ref_Nr").Value = Microsoft.VisualBasic.Left(Titolo.Text, 40)
        rrcd4("Description").Value = Microsoft.VisualBasic.Left(Descr, 60)
        rrcd4("importodepositi").Value = 0
        rrcd4("importoprelievi").Value = 0
        ' The importo fields take ImportoAmm only when C_Valuta is above 1001; at exactly 1001
        ' they are copied from the euro fields further down; below 1001 they stay 0.
        If C_Valuta > 1001 Then
            rrcd4("importodepositi").Value = 0
            rrcd4("importoprelievi").Value = ImportoAmm.Text
        End If
        rrcd4("eurodepositi").Value = 0
        rrcd4("europrelievi").Value = EuroAmm.Text
        ' A negative amount is moved to the opposite side as a positive value: for example,
        ' EuroAmm -50 gives europrelievi 0 and eurodepositi 50.
        If rrcd4("europrelievi").Value < 0 Then
            rrcd4("eurodepositi").Value = rrcd4("europrelievi").Value * (-1)
            rrcd4("europrelievi").Value = 0
        End If
        If rrcd4("eurodepositi").Value < 0 Then
            rrcd4("europrelievi").Value = rrcd4("eurodepositi").Value * (-1)
            rrcd4("eurodepositi").Value = 0
        End If
        If rrcd4("importoprelievi").Value < 0 Then
            rrcd4("importodepositi").Value = rrcd4("importoprelievi").Value * (-1)
            rrcd4("importoprelievi").Value = 0
        End If
        If rrcd4("importodepositi").Value < 0 Then
            rrcd4("importoprelievi").Value = rrcd4("importodepositi").Value * (-1)
            rrcd4("importodepositi").Value = 0
        End If
        If rrcd4("IdValuta").Value = 1001 Then
            rrcd4("importodepositi").Value = rrcd4("eurodepositi").Value
            rrcd4("importoprelievi").Value = rrcd4("europrelievi").Value
        End If
        rrcd4("idModulo").Value = F_IdModulo(rrcd4("IdGruppo").Value)
        rrcd4("idQuadro").Value = F_IdQuadro(rrcd4("IdGruppo").Value)

        ' When idQuadro is neither 3 nor 5, macro and groups come from IdGruppo and the balance
        ' area is 0; for 3 or 5 they come from IdConto (0 on this row), and the area comes from
        ' the project.
        If Not rrcd4("idQuadro").Value = 3 And Not rrcd4("idQuadro").Value = 5 Then
            rrcd4("idMacro").Value = F_IdMacroP(rrcd4("IdGruppo").Value)
            rrcd4("idAreaBil").Value = 0
            rrcd4("idGruppi").Value = F_IdGruppiP(rrcd4("IdGruppo").Value)
        Else
            rrcd4("idMacro").Value = F_IdMacroC(rrcd4("IdConto").Value)
            rrcd4("idAreaBil").Value = F_IdAreaBil(C_Progetto)
            rrcd4("idGruppi").Value = F_IdGruppiC(rrcd4("IdConto").Value)
        End If
        rrcd4.Update()
        ' The second row is the quota account: its group and project come from the values linked
        ' to that account, and the same amount goes on the deposit side so the pair balances.
        rrcd4.AddNew()
        rrcd4("idconto").Value = C_ContoQuotaAmm
        rrcd4("idContatto").Value = 0
        rrcd4("IdGruppo").Value = Conto_Collegato(rrcd4("idConto").Value)
        rrcd4("idprogetto").Value = Progetto_Collegato(rrcd4("idconto").Value)
        rrcd4("IdValuta").Value = C_Valuta
        rrcd4("Spunta").Value = 0
        rrcd4("definito").Value = -1
        rrcd4("Correzione").Value = 0
        rrcd4("IdProgetto").Value = C_Progetto
        rrcd4("dataTransazione").Value = DataAmm.Text
        rrcd4("dataFattura").Value = DataAmm.Text
        rrcd4("idsede").Value = Sede_Passaggio
        rrcd4("numerotransazione").Value = iii
        rrcd4("Ref_Nr").Value = Microsoft.VisualBasic.Left(Titolo.Text, 40)
        rrcd4("Description").Value = Microsoft.VisualBasic.Left(Descr, 60)
        rrcd4("importodepositi").Value = 0
        rrcd4("importoprelievi").Value = 0
        If C_Valuta > 1001 Then
            rrcd4("importodepositi").Value = ImportoAmm.Text
            rrcd4("importoprelievi").Value = 0
        End If
        rrcd4("eurodepositi").Value = EuroAmm.Text
        rrcd4("europrelievi").Value = 0
        ' On this row europrelievi starts at 0, so only the eurodepositi check can fire: EuroAmm
        ' -50 ends as europrelievi 50 and eurodepositi 0.
        If rrcd4("europrelievi").Value < 0 Then
            rrcd4("eurodepositi").Value = rrcd4("europrelievi").Value * (-1)
            rrcd4("europrelievi").Value = 0
        End If
        If rrcd4("eurodepositi").Value < 0 Then
            rrcd4("europrelievi").Value = rrcd4("eurodepositi").Value * (-1)
            rrcd4("eurodepositi").Value = 0
        End If
        If rrcd4("importoprelievi").Value < 0 Then
            rrcd4("importodepositi").Value = rrcd4("importoprelievi").Value * (-1)
            rrcd4("importoprelievi").Value = 0
        End If
        If rrcd4("importodepositi").Value < 0 Then
            rrcd4("importoprelievi").Value = rrcd4("importodepositi").Value * (-1)
            rrcd4("importodepositi").Value = 0
        End If
        If rrcd4("IdValuta").Value = 1001 Then
            rrcd4("importodepositi").Value = rrcd4("eurodepositi").Value
            rrcd4("importoprelievi").Value = rrcd4("europrelievi").Value
        End If
        rrcd4("idModulo").Value = F_IdModulo(rrcd4("IdGruppo").Value)
        rrcd4("idQuadro").Value = F_IdQuadro(rrcd4("IdGruppo").Value)
        If Not rrcd4("idQuadro").Value = 3 And Not rrcd4("idQuadro").Value = 5 Then
            rrcd4("idMacro").Value = F_IdMacroP(rrcd4("IdGruppo").Value)
            rrcd4("idAreaBil").Value = 0
            rrcd4("idGruppi").Value = F_IdGruppiP(rrcd4("IdGruppo").Value)
        Else
            rrcd4("idMacro").Value = F_IdMacroC(rrcd4("IdConto").Value)
            rrcd4("idAreaBil").Value = F_IdAreaBil(C_Progetto)
            rrcd4("idGruppi").Value = F_IdGruppiC(rrcd4("IdConto").Value)
        End If
        rrcd4.Update()

        rrcd4.Close()
        ' The transaction id is built from the row's IdNum and the global sede, so IdNum 42 with
        ' sede 3 gives 42003; the update touches every row whose IdTransazione is still null, not
        ' only the two just added.
        sql = "UPDATE partitadoppia Set IdTransazione = IdNum *1000 + " & Id_sedeglobale & " where idtransazione Is null"
        cn.Execute(sql)
        Exit Sub
' On any error the message is shown, a pending AddNew is cancelled and the recordset is closed;
' rows already saved by Update stay in the table.
ErrRegistra:
        MsgBox(Err.Description)
        If rrcd4.State <> ADODB.ObjectStateEnum.adStateClosed Then
            If rrcd4.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd4.CancelUpdate()
            rrcd4.Close()
        End If

    End Sub


    Private Sub SalvataggioAmm()
        ' With Resume Next, any failing step is skipped without notice, and the routine still
        ' reaches the reset of N_transizione at the end.
        On Error Resume Next
        ' Storing -1 puts the value in the negative range that makes Registra_PnAmm take a new
        ' number.
        If IsNt(N_transizione) = True Then
            N_transizione = -1
        End If
        With rrcd1
            ' The routine edits the existing row for N_riga, or adds a new one when no row
            ' matches.
            .Open("Select * from cespitiammortamenti where IdNum = " & N_riga, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF Then
                .AddNew()
            End If
            .Fields("idcespite").Value = Id_Cespite
            .Fields("numerotransazione").Value = N_transizione
            .Fields("idsede").Value = Sede_Passaggio
            .Fields("DataInizio").Value = Inizio.Text
            .Fields("DataFine").Value = Fine.Text
            .Fields("idprogetto").Value = C_Progetto
            .Fields("idconto").Value = C_ContoFondoAmm
            .Fields("idcondizioni").Value = C_Conservazione
            .Fields("descrizione").Value = "Amm. dal " & Inizio.Text & " al " & Fine.Text
            .Fields("IdValuta").Value = C_Valuta
            .Fields("importo").Value = ImportoAmm.Text
            .Fields("Euro").Value = EuroAmm.Text
            .Fields("idcquota").Value = C_ContoQuotaAmm
            .Fields("dataTransazione").Value = DataAmm.Text
            .Update()
            .Close()
        End With

        ' Reset after saving, so the next call of either method starts from 0 rather than from the
        ' number just stored.
        N_transizione = 0

    End Sub
End Class
