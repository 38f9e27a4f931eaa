' Shows the header of the distinta picked in DataGrid2, saves a corrected row to ribadistinte,
' then spreads its amount over the matching clientiriba instalments and their clientiincassi rows.
' VisualizzaIntestazione sets C_contoCp and N_Pagamento from the current grid row. SalvaRiga reads
' both: it stores them, then calls Registra_Scadenziario, which reads N_Pagamento, ImportoRiba and
' the same grid row again. The methods share sql, NomeTabella and the recordsets rrcd0, rrcd1 and
' rrcd14, which are not local, so each method rebuilds sql and NomeTabella itself before using
' them.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Resources
Partial Class Correggi_DistintaRiba
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the header fields from the current DataGrid2 row; C_contoCp set here is later stored
    ''' by SalvaRiga as idBancaSbf and used to find the bank.
    ''' </summary>
    Private Sub VisualizzaIntestazione()
        Dim rs As New ADODB.Recordset
        C_contoCp = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idBancaSbf").Value
        ' The account name is looked up only when the row has an account; otherwise DataCombo3
        ' keeps its previous text.
        If IsNt(C_contoCp) = False Then
            DataCombo3.Text = CaricaValore("conti", "nomeconto", "idconto", C_contoCp)
        End If

        ' NomeTabella holds a table name plus a where clause here; Registra_Scadenziario sets it
        ' to a bare table name before it uses it.
        NomeTabella = " ribadistinte where numerodistinta = " & Id_Distinta
        sql = "select "
        sql = sql & vbCrLf & " cast(sum(ImportoRiba)  AS decimal(18, 2)) as ImportoRiba"
        sql = sql & vbCrLf & " from "
        sql = sql & NomeTabella

        With rs
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            ' The sum query returns a single aggregate row, so the loop runs once and the total
            ' shown is that value to two decimals; the 0 stays only when no row comes back.
            ImportoDistinta.Text = 0
            While .EOF = False
                ImportoDistinta.Text = FormatNumber(.Fields("ImportoRiba").Value, 2)
                .MoveNext()
            End While
            .Close()
        End With

        N_Pagamento.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("numerotransazione").Value

        sql = "select "
        sql = sql & vbCrLf & " description, datatransazione"
        sql = sql & vbCrLf & " from partitadoppia"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " numerotransazione =" & DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("numerotransazione").Value
        sql = sql & vbCrLf & " and"
        sql = sql & vbCrLf & " idconto =" & C_contoCp
        With rs
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' The description and date come from the partitadoppia line of this transaction posted
            ' on the bank account; when none matches, both fields keep what they showed before.
            If .EOF = False Then
                DescrizionePagamento.Text = .Fields("Description").Value
                DataTransazione.Text = .Fields("dataTransazione").Value
            End If
            .Close()
        End With

    End Sub

    ''' <summary>
    ''' Takes each instalment's rounded ImportoPagamento, in invoice order, off the amount in
    ''' ImportoRiba. The instalment where the running difference reaches zero or goes negative is
    ''' the last one paid, and every later one is released.
    ''' </summary>
    Private Sub Registra_Scadenziario()
        Dim differenza As Decimal
        Dim cmdRiba As New ADODB.Command

        ' Adding 0 turns the text into a number for the Decimal difference.
        differenza = ImportoRiba.Text + 0

        On Error GoTo Errore

        ' The queries below append " where id = ..." to NomeTabella, so it must be a bare table
        ' name here.
        NomeTabella = "clientiincassi"

        On Error GoTo Errore

        sql = "select * from clientiriba "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " idfornitore = " & DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idFornitore").Value
        sql = sql & vbCrLf & " and"
        sql = sql & vbCrLf & " idtransazione = ?"
        sql = sql & vbCrLf & " and"
        sql = sql & vbCrLf & " numeroriba = " & DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("NumeroRiba").Value
        sql = sql & vbCrLf & " order by "
        sql = sql & vbCrLf & " numerofattura, datafattura "
        cmdRiba.ActiveConnection = cn
        cmdRiba.CommandText = sql
        ' The declared size is kept at least one, so an empty N_Pagamento still gives a valid
        ' parameter length.
        cmdRiba.Parameters.Append(cmdRiba.CreateParameter("idtransazione", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(N_Pagamento.Text)), N_Pagamento.Text))
        rrcd0.Open(cmdRiba, Type.Missing, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        While (rrcd0.EOF = False)
            differenza = differenza - Math.Round(rrcd0.Fields("ImportoPagamento").Value, 2)

            ' Example: ImportoRiba 150 with instalments of 100 and 80 leaves 50 after the first
            ' (greater than zero, go on) and -30 after the second (less than zero).
            Select Case differenza
                Case Is > 0
                    ' Inside the loop EOF is false here, so this case falls through to the
                    ' MoveNext below.
                    If rrcd0.EOF = True Then
                        Exit While
                    End If
                ' The current instalment closes the amount exactly, so it is left as it is and the
                ' ones after it are released.
                Case 0
                    While (rrcd0.EOF = False)
                        If rrcd0.EOF = True Then
                            GoTo Errore2
                        Else
                            On Error GoTo Errore2
                            ' Moving first skips the instalment that closed the amount; reaching
                            ' the end jumps to Errore2, which closes the recordsets and leaves.
                            rrcd0.MoveNext()
                            If rrcd0.EOF Then GoTo Errore2
                            ' Releasing clears the presentation date, the presentata flag, the
                            ' riba number and the transaction on the instalment, then resets its
                            ' clientiincassi row, found through IdScadenziario.
                            sql = "update clientiriba set DataPresentazione = null where id = " & rrcd0.Fields("id").Value
                            EseguiSqlComm(sql)
                            sql = "update clientiriba set presentata=0 where id = " & rrcd0.Fields("id").Value
                            EseguiSqlComm(sql)
                            sql = "update clientiriba set numeroriba=0 where id = " & rrcd0.Fields("id").Value
                            EseguiSqlComm(sql)
                            sql = "update clientiriba set idtransazione=0 where id = " & rrcd0.Fields("id").Value
                            EseguiSqlComm(sql)


                            sql = "select "
                            sql = sql & vbCrLf & " * "
                            sql = sql & vbCrLf & " from "
                            sql = sql & NomeTabella
                            sql = sql & vbCrLf & " where "
                            sql = sql & vbCrLf & " id = " & rrcd0.Fields("IdScadenziario").Value

                            ' rrcd1 is opened and closed on each pass, so it is closed again
                            ' before the next Open.
                            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                            With rrcd1
                                If .EOF = False Then
                                    .Fields("idtransazione").Value = 0
                                    .Fields("ImportoPagato").Value = 0
                                    .Update()
                                    sql = "update clientiincassi set DataPresentazione = null where id = " & rrcd0.Fields("IdScadenziario").Value
                                    EseguiSqlComm(sql)
                                Else
                                End If
                                .Close()
                            End With
                        End If

                    End While
                    Close_rrcd()

                    Exit Sub
                Case Is < 0
                    ' The overshoot is taken off this instalment: in the example, 80 + (-30) = 50
                    ' is paid on it, and its clientiincassi ImportoPagato is set to the same 50.
                    rrcd0.Fields("ImportoPagamento").Value = Math.Round(rrcd0.Fields("ImportoPagamento").Value, 2) + differenza
                    rrcd0.Update()

                    sql = "select "
                    sql = sql & vbCrLf & " * "
                    sql = sql & vbCrLf & " from "
                    sql = sql & NomeTabella
                    sql = sql & vbCrLf & " where "
                    sql = sql & vbCrLf & " id = " & rrcd0.Fields("IdScadenziario").Value

                    rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                    With rrcd1
                        If .EOF = False Then
                            .Fields("ImportoPagato").Value = Math.Round(rrcd0.Fields("ImportoPagamento").Value, 2)
                            .Update()
                        Else
                        End If
                        .Close()
                    End With

                    ' Later instalments are released as in the zero case.
                    While (rrcd0.EOF = False)
                        If rrcd0.EOF = True Then
                            GoTo Errore2
                        Else
                            On Error GoTo Errore2
                            rrcd0.MoveNext()
                            ' The reminder is shown after each move, before the end check, so it
                            ' appears even when no instalment follows.
                            MsgBox(S_Info_Remind() & DataCombo1.Text)
                            If rrcd0.EOF Then GoTo Errore2
                            sql = "update clientiriba set DataPresentazione = null where id = " & rrcd0.Fields("id").Value
                            EseguiSqlComm(sql)
                            sql = "update clientiriba set presentata=0 where id = " & rrcd0.Fields("id").Value
                            EseguiSqlComm(sql)
                            sql = "update clientiriba set numeroriba=0 where id = " & rrcd0.Fields("id").Value
                            EseguiSqlComm(sql)
                            sql = "update clientiriba set idtransazione=0 where id = " & rrcd0.Fields("id").Value
                            EseguiSqlComm(sql)


                            sql = "select "
                            sql = sql & vbCrLf & " * "
                            sql = sql & vbCrLf & " from "
                            sql = sql & NomeTabella
                            sql = sql & vbCrLf & " where "
                            sql = sql & vbCrLf & " id = " & rrcd0.Fields("IdScadenziario").Value

                            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                            With rrcd1
                                If .EOF = False Then
                                    .Fields("idtransazione").Value = 0
                                    .Fields("ImportoPagato").Value = 0
                                    .Update()
                                    sql = "update clientiincassi set DataPresentazione = null where id = " & rrcd0.Fields("IdScadenziario").Value
                                    EseguiSqlComm(sql)
                                Else
                                End If
                                .Close()
                            End With
                        End If

                    End While
                    Close_rrcd()

                    Exit Sub
            End Select
            ' Reached only while the difference stays positive, because the zero and negative
            ' cases leave the method themselves.
            rrcd0.MoveNext()
        End While

        ' If the amount exceeds all instalments, the rest goes onto the last one. For example,
        ' ImportoRiba 200 with 100 and 80 leaves 20, so the last becomes 100. The BOF/EOF test
        ' skips this when no instalment matched.
        If IsNt(differenza) = False AndAlso Not (rrcd0.BOF AndAlso rrcd0.EOF) Then
            rrcd0.MoveLast()
            rrcd0.Fields("ImportoPagamento").Value = Math.Round(rrcd0.Fields("ImportoPagamento").Value, 2) + differenza
            rrcd0.Update()


            sql = "select "
            sql = sql & vbCrLf & " * "
            sql = sql & vbCrLf & " from "
            sql = sql & NomeTabella
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " id = " & rrcd0.Fields("IdScadenziario").Value

            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            With rrcd1
                If .EOF = False Then
                    .Fields("ImportoPagato").Value = Math.Round(rrcd0.Fields("ImportoPagamento").Value, 2)
                    .Update()
                Else
                End If
                .Close()
            End With
        Else
        End If
' Errore2 is reached by falling through and by the jumps from the release loops, and it closes
' without a message; Errore reports the error first.
Errore2:
        Close_rrcd()
        Exit Sub
Errore:
        MsgBox(Err.Description)
        Close_rrcd()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Checks the form, writes the corrected distinta row, then updates the instalments. A failed
    ''' check sets Errore to True and, for most fields, puts focus on the control at fault.
    ''' </summary>
    Private Sub SalvaRiga()


        If IsNt(DataTransazione.Text) Then
            DataTransazione.Focus()
            Errore = True
            Exit Sub
        End If


        If IsNt(C_contoCp) Then
            DataCombo3.Focus()
            Errore = True
            Exit Sub
        End If

        If IsNt(C_Contatto) Then
            DataCombo1.Focus()
            Errore = True
            Exit Sub
        End If


        ' DataScadenza and ImportoRiba only set Errore, without moving focus.
        If IsNt(DataScadenza.Text) Then
            Errore = True
            Exit Sub
        End If

        If IsNt(ImportoRiba.Text) Then
            Errore = True
            Exit Sub
        End If


        If IsNt(Datacombo2.Text) Then
            Datacombo2.Focus()
            Errore = True
            Exit Sub
        End If

        If IsNt(Abi.Text) Then
            Abi.Focus()
            Errore = True
            Exit Sub
        End If

        If IsNt(Cab.Text) Then
            Cab.Focus()
            Errore = True
            Exit Sub
        End If



        ' C_insoluta picks the ribadistinte row to overwrite; without it the row counts as locked,
        ' Azzera_Riga clears the line, and Errore is left unchanged.
        If IsNt(C_insoluta) = False Then
            TblInput = "select * from  ribadistinte  where IdNum= " & C_insoluta
            rrcd14.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Else
            MsgBox(S_RcdLocked())
            Azzera_Riga()
            Exit Sub
        End If
        ' The bank is found by matching C_contoCp against any of its four account columns.
        sql = "select * from banca where "
        sql = sql & vbCrLf & " idContoBanca = " & C_contoCp
        sql = sql & vbCrLf & " or idContoBancaSbf = " & C_contoCp
        sql = sql & vbCrLf & " or idContoBancaAf = " & C_contoCp
        sql = sql & vbCrLf & " or idContoBancaAc = " & C_contoCp
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' A bank code or SIA code that cannot be read is left empty, not kept from the last save.
        CodAbi = "" : CodCab = "" : MioCCorrente = "" : CodiceSia = ""
        On Error Resume Next
        ' Zero-padding gives fixed widths: an Abi of 3069 becomes 03069, and ccorrente is padded
        ' to twelve digits.
        CodAbi = Format(rrcd0.Fields("Abi").Value, "00000")
        CodCab = Format(rrcd0.Fields("Cab").Value, "00000")
        MioCCorrente = Format(rrcd0.Fields("ccorrente").Value, "000000000000")
        rrcd0.Close()
        sql = "select * from datiazienda"
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' CodiceSia is read from the first row that datiazienda returns.
        CodiceSia = rrcd0.Fields("CodiceSia").Value
        rrcd0.Close()
        ' From here on, errors go to ErroreSalva, so a failure while writing rrcd14 is reported
        ' and sets Errore.
        On Error GoTo ErroreSalva





        ' The row stores the bank details just read for C_contoCp next to the Abi, Cab and account
        ' typed on the form.
        With rrcd14
            .Fields("NumeroDistinta").Value = Id_Distinta
            .Fields("DataDistinta").Value = DataTransazione.Text
            .Fields("MioABI").Value = CodAbi
            .Fields("MioCAB").Value = CodCab
            .Fields("MioCCorrente").Value = MioCCorrente
            .Fields("CodiceSia").Value = CodiceSia

            .Fields("idBancaSbf").Value = C_contoCp
            .Fields("numerotransazione").Value = N_Pagamento.Text
            .Fields("NumeroRiba").Value = NumeroRiba
            .Fields("idFornitore").Value = C_Contatto
            .Fields("DataScadenza").Value = DataScadenza.Text
            .Fields("ImportoRiba").Value = ImportoRiba.Text
            .Fields("Abi").Value = Abi.Text
            .Fields("Cab").Value = Cab.Text
            .Fields("ccorrente").Value = CCorrente.Text
            .Fields("Banca").Value = Datacombo2.Text

            .Fields("NFatture").Value = Fatture.Text

            .Update()

        End With


        ' The instalments are updated only after the distinta row is saved and closed; errors
        ' inside Registra_Scadenziario are handled there and do not set Errore.
        Cn_rcd1Update(rrcd14)
        rrcd14.Close()
        Registra_Scadenziario()
        Exit Sub
ErroreSalva:
        MsgBox(Err.Description)
        ' A pending edit is cancelled before closing, so the partly written row is not saved.
        If rrcd14.State = ADODB.ObjectStateEnum.adStateOpen Then
            If rrcd14.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd14.CancelUpdate()
            rrcd14.Close()
        End If
        Errore = True

    End Sub
End Class
