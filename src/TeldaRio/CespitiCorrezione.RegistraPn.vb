' Posts a two-row double-entry record to PartitaDoppia from the form's fields, saves the matching
' cespiti row, and resets the per-row inputs. Registra_PN chooses or reuses a transaction number
' and writes both rows inside one database transaction. It then stamps IdTransazione on new rows
' and refreshes the schedules. Salvataggio stores the number left in N_pn and the current
' Sede_Passaggio, so it depends on what Registra_PN last set. Azzera clears those shared values
' before the next entry.
Imports System.Data.OleDb
Partial Friend Class CespitiCorrezione
    Inherits System.Windows.Forms.Form

#Region "varibili del cespite"

    ''' <summary>
    ''' Writes the contact row on the prelievi side and the C_Conto row on the depositi side, both
    ''' under transaction number iii; on any error it cleans up, rolls back if still inside the
    ''' transaction, shows the message and rethrows.
    ''' </summary>
    Private Sub Registra_PN()
        Dim InTransazione As Boolean
        On Error GoTo ErrRegistra
        ' An empty or negative number in N_pn means a fresh number is taken and written back to
        ' the box, and Sede_Passaggio becomes the global sede.
        If IsNothing.IsNt(N_pn.Text) = True Then
            AggiornaProgressivoPrimaNotaserie(iii)
            Sede_Passaggio = Id_sedeglobale
            N_pn.Text = iii
        Else
            If CDbl(N_pn.Text) < 0 Then
                AggiornaProgressivoPrimaNotaserie(iii)
                Sede_Passaggio = Id_sedeglobale
                N_pn.Text = iii
            Else
                ' Reusing an existing number leaves Sede_Passaggio unchanged, so
                ' AggiornaScadenziari gets whatever value it already held, which is 0 after
                ' Azzera.
                iii = CDbl(N_pn.Text)
            End If

        End If

        Dim Nom_cont_aggir As String
        Nom_cont_aggir = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Contatto) & " Cespite"
        ' Rows come back with idcontatto descending, so on a re-post with C_Contatto above 0 the
        ' contact row is read first and the idContatto 0 row second, and each block below
        ' overwrites the row it wrote before.
        sql = "Select * from PartitaDoppia where numerotransazione =" & iii & " and idsede = ? order by idcontatto desc"
        Dim CmdPn As New ADODB.Command
        CmdPn.ActiveConnection = cn
        CmdPn.CommandText = sql
        CmdPn.Parameters.Append(CmdPn.CreateParameter("idsede", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, 8, Id_sedeglobale))

        ' InTransazione tells the error handler whether a rollback is still possible.
        cn.BeginTrans()
        InTransazione = True
        rrcd4.Open(CmdPn, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' An existing row for this number is overwritten in place; a new one is added only when
        ' none is left.
        If rrcd4.EOF = True Then rrcd4.AddNew()
        rrcd4("IdValuta").Value = C_Valuta
        rrcd4("Spunta").Value = 0
        rrcd4("definito").Value = -1
        rrcd4("Correzione").Value = 0
        rrcd4("IdProgetto").Value = 0
        rrcd4("idContatto").Value = C_Contatto
        rrcd4("idGruppo").Value = IdGruppoRiLeggi(C_Contatto)
        rrcd4("IdConto").Value = 0
        rrcd4("dataTransazione").Value = DataTransazione.Text
        rrcd4("idsede").Value = Id_sedeglobale
        rrcd4("numerotransazione").Value = iii
        rrcd4("NumerofatturaAcquisto").Value = NumeroFattura.Text
        rrcd4("DataFattura").Value = DataInstallazione.Text
        rrcd4("Ref_Nr").Value = Strings.Left(Titolo.Text, 40)
        rrcd4("Description").Value = Strings.Left(Nom_cont_aggir, 60)

        rrcd4("importodepositi").Value = 0
        rrcd4("importoprelievi").Value = 0

        ' Currencies above 1001 post the foreign amount from Importo; otherwise the importo
        ' columns take the Euro value.
        If C_Valuta > 1001 Then
            rrcd4("importodepositi").Value = 0
            rrcd4("importoprelievi").Value = Importo.Text
        Else
            rrcd4("importodepositi").Value = 0
            rrcd4("importoprelievi").Value = Euro.Text
        End If
        rrcd4("eurodepositi").Value = 0
        rrcd4("europrelievi").Value = Euro.Text

        ' A negative amount moves to the other side as a positive: Euro -150 gives eurodepositi
        ' 150 and europrelievi 0.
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

        ' For currency 1001 the importo columns simply mirror the euro columns after the sign
        ' swap.
        If rrcd4("IdValuta").Value = 1001 Then
            rrcd4("importodepositi").Value = rrcd4("eurodepositi").Value
            rrcd4("importoprelievi").Value = rrcd4("europrelievi").Value
        End If

        rrcd4("idModulo").Value = F_IdModulo(rrcd4("IdGruppo").Value)

        rrcd4("idQuadro").Value = F_IdQuadro(rrcd4("IdGruppo").Value)
        ' Quadri 3 and 5 classify by IdConto, which is 0 here, and take the area from C_Progetto;
        ' every other quadro classifies by IdGruppo with area 0.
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

        ' From here on, any error goes to the handler at the end,
        ' including the UPDATE and the schedule refresh.
        On Error GoTo ErrRegistra
        ' The second row is the one after the contact row, or a new one when the number had only
        ' one row or none.
        rrcd4.MoveNext()
        If rrcd4.EOF = True Then rrcd4.AddNew()
        rrcd4("IdValuta").Value = C_Valuta
        rrcd4("Spunta").Value = 0
        rrcd4("definito").Value = -1
        rrcd4("Correzione").Value = 0
        ' DataReport is set only on this row, not on the contact row.
        rrcd4("DataReport").Value = DataTransazione.Text
        rrcd4("dataTransazione").Value = DataTransazione.Text
        rrcd4("idsede").Value = Id_sedeglobale
        rrcd4("numerotransazione").Value = iii
        rrcd4("Ref_Nr").Value = Strings.Left(Titolo.Text, 40)
        rrcd4("Description").Value = Strings.Left(Descrizione.Text, 60)
        rrcd4("NumerofatturaAcquisto").Value = NumeroFattura.Text
        rrcd4("DataFattura").Value = DataInstallazione.Text
        rrcd4("idContatto").Value = 0
        rrcd4("idconto").Value = 0
        rrcd4("IdGruppo").Value = C_Conto
        rrcd4("idprogetto").Value = 0
        rrcd4("importoprelievi").Value = 0
        rrcd4("importodepositi").Value = 0
        ' Same amount rules as the first row but on the depositi side, so the two rows balance.
        If C_Valuta > 1001 Then
            rrcd4("importodepositi").Value = Importo.Text
            rrcd4("importoprelievi").Value = 0
        Else
            rrcd4("importodepositi").Value = Euro.Text
            rrcd4("importoprelievi").Value = 0
        End If
        rrcd4("eurodepositi").Value = Euro.Text
        rrcd4("europrelievi").Value = 0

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
        ' After the commit, InTransazione is false, so a failure in the UPDATE or schedule refresh
        ' below is not rolled back.
        cn.CommitTrans()
        InTransazione = False

        ' Each row still lacking IdTransazione gets IdNum times 1000 plus the sede: IdNum 57 at
        ' sede 3 gives 57003.
        sql = "UPDATE partitadoppia Set IdTransazione = IdNum *1000 + " & Id_sedeglobale & " where idtransazione Is null"
        cn.Execute(sql)

        AggiornaScadenziari(iii, Sede_Passaggio, False)
        Exit Sub
ErrRegistra:
        ' The exception is captured first, because CancelUpdate, Close and RollbackTrans could
        ' overwrite Err.
        Dim ErrCorrente As Exception = Err.GetException()
        If rrcd4.State = ADODB.ObjectStateEnum.adStateOpen Then
            ' A pending AddNew or edit must be cancelled before Close.
            If rrcd4.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd4.CancelUpdate()
            rrcd4.Close()
        End If
        If InTransazione Then cn.RollbackTrans()
        MsgBox(ErrCorrente.Message)
        ' Rethrowing lets the caller stop its own steps after the user has seen the message.
        Throw ErrCorrente
    End Sub
    ''' <summary>
    ''' Saves the form into the cespiti row for Id_Cespite, adding it when absent; nothing is saved
    ''' without an Id_Cespite.
    ''' </summary>
    Private Sub Salvataggio()

        On Error Resume Next
        If IsNothing.IsNt(Id_Cespite) = True Then Exit Sub
        With rrcd1
            .Open("Select * from cespiti where idcespite = " & Id_Cespite, cn,
              ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' When the row is new, idcespite is set explicitly below so it carries the form's id.
            If .EOF = True Then .AddNew()

            ' Under Resume Next a field assignment that fails, for example on text that does not
            ' convert, is skipped and the rest are still written.
            On Error Resume Next
            .Fields("numerotransazione").Value = N_pn.Text
            .Fields("dataTransazione").Value = DataTransazione.Text
            ' Sede_Passaggio is the value Registra_PN set when it issued a new number.
            .Fields("idsede").Value = Sede_Passaggio


            .Fields("idorigine").Value = C_Stato
            .Fields("DataInizioProcedura").Value = DataInProcedura.Text

            .Fields("DataAcquisto").Value = DataAcquisto.Text
            .Fields("DataInstallazione").Value = DataInstallazione.Text
            .Fields("NumeroFattura").Value = NumeroFattura.Text

            .Fields("idprogetto").Value = C_Progetto
            .Fields("idGruppo").Value = C_Conto
            .Fields("idContatto").Value = C_Contatto

            .Fields("Marca").Value = Marca.Text
            .Fields("descrizione").Value = Descrizione.Text
            .Fields("IdValuta").Value = C_Valuta
            .Fields("PrezzoUnitario").Value = Prezzo.Text
            .Fields("quantità").Value = Quantita.Text
            .Fields("QuotaAmm").Value = QuotaAmm.Text
            .Fields("QuotaAmmAcc").Value = QuotaAmmAcc.Text

            .Fields("importo").Value = Importo.Text
            .Fields("Euro").Value = Euro.Text

            .Fields("idfondo").Value = C_ContoFondo
            .Fields("idcquota").Value = C_ContoQuota

            .Fields("idcondizioni").Value = C_Conservazione
            .Fields("Titolo").Value = Titolo.Text

            .Fields("idcespite").Value = Id_Cespite
            .Fields("IdTipo").Value = C_TipoAcq
            .Fields("IdProcedura").Value = C_Procedura
            .Fields("IdProceduraO").Value = C_ProceduraO
            .Fields("AreaAttivita").Value = C_Area


            ' A failed update stops the save and its message is shown.
            On Error GoTo ErrSalvataggio
            .Update()
            .Close()
        End With
        Exit Sub
ErrSalvataggio:
        MsgBox(Err.Description)
        ' The pending edit is cancelled before Close so the open recordset can be released.
        If rrcd1.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd1.CancelUpdate()
        rrcd1.Close()
    End Sub

    ''' <summary>
    ''' Resets the depreciation-row inputs and counters, then reloads through CaricaDcBitem.
    ''' </summary>
    Private Sub Azzera()
        N_riga = 0
        DataAmm.Text = ""
        Inizio.Text = ""
        Fine.Text = ""
        ImportoAmm.Text = "0, 0"
        EuroAmm.Text = "0, 0"

        C_ContoFondoAmm = 0

        C_ContoQuotaAmm = 0

        N_transizione = 0
        ' Clearing Sede_Passaggio matters because Registra_PN sets it only when it issues a new
        ' number.
        Sede_Passaggio = 0
        CaricaDcBitem()
    End Sub

#End Region

End Class
