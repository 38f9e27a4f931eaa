' Rebuilds the VAT rows of the transaction being entered on the form. CaricaIva first removes the
' VAT rows left by an earlier run from the NomeTemp staging table and empties NomeTempTotali. It
' then groups the NomeTemp lines by rate, deduction share, account and treatment into
' NomeTempTotali and computes the tax for each group. Each group is turned back into NomeTemp
' rows: a deductible row on the VAT account group read from ivaTabellaContiUtili and, when only
' part is deductible, a second row for the remainder on the originating account. Last, negative
' amounts are moved to the opposite side and a payment code may be stamped on the rows. It relies
' on class state: the connection cn, the table names, Tipoiva, the two recordsets and the form's
' date, invoice and rate boxes.
Partial Class I_Iva
    Inherits System.Windows.Forms.Form


    Private Sub CaricaIva()
        On Error GoTo errore

        ' Rows carrying any of the three VAT treatment codes are output of an earlier run, so
        ' clearing them first keeps repeated calls from adding the tax rows twice.
        cn.Execute("delete from " & NomeTemp & " where TraIva =" & Tipo_Iva())
        cn.Execute("delete from " & NomeTemp & " where TraIva =" & Tipo_IvaPD())
        cn.Execute("delete from " & NomeTemp & " where TraIva =" & Tipo_IvaND())
        ' NomeTempTotali is rebuilt from scratch on each call, so every row read below comes from
        ' the insert that follows.
        cn.Execute("delete from " & NomeTempTotali)

        ' For A and VR the base is deposits minus withdrawals, while the V, AR and RA branch
        ' reverses the sign; any other type, VD included, inserts nothing, so the later loops find
        ' no totals and write no tax rows.
        If Tipoiva = "A" Or Tipoiva = "VR" Then
            sql = "INSERT INTO " & NomeTempTotali

            sql = sql & vbCrLf & "("
            sql = sql & vbCrLf & " Aliquota, "
            sql = sql & vbCrLf & " QuotaDeduzione, "
            sql = sql & vbCrLf & " Imponibile,"
            sql = sql & vbCrLf & " IdGruppo, IdConto,"
            sql = sql & vbCrLf & " TipoIva,"
            sql = sql & vbCrLf & " TraIva)"

            sql = sql & vbCrLf & " SELECT "

            sql = sql & NomeTemp & " .Aliquota, "
            sql = sql & NomeTemp & " .QuotaDeduzione,"

            ' The column list, not this alias, decides the target, so the net amount is stored in
            ' Imponibile; for example deposits of 150 and withdrawals of 50 give a base of 100.
            sql = sql & vbCrLf & " (Sum(EuroDepositi)-Sum(EuroPrelievi)) AS IvaEuro, "

            sql = sql & NomeTemp & " .IdGruppo, " & NomeTemp & " .IdConto, "
            sql = sql & NomeTemp & " .TipoIva,"
            sql = sql & NomeTemp & " .TraIva"
            ' The joins map each line's TraIva to its treatment type, and lines whose TraIva
            ' matches no IvaTrattamento row drop out of the totals.
            sql = sql & vbCrLf & " FROM (" & NomeTemp & "  INNER JOIN IvaTrattamento ON " & NomeTemp & " .TraIva = IvaTrattamento.IdNum)" &
                " INNER JOIN IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"

            sql = sql & vbCrLf & " GROUP BY "
            sql = sql & NomeTemp & " .Aliquota, "
            sql = sql & NomeTemp & " .QuotaDeduzione, "
            sql = sql & NomeTemp & " .IdGruppo, " & NomeTemp & " .IdConto, "
            sql = sql & NomeTemp & " .TipoIva, "
            sql = sql & NomeTemp & " .TraIva, "
            sql = sql & vbCrLf & " IvaTipoTrattamento.Tipo"
            ' Filtering on the treatment type in HAVING works because IvaTipoTrattamento.Tipo is
            ' also a GROUP BY column; only types 2, 6 and 7 reach the totals.
            sql = sql & vbCrLf & " HAVING (((IvaTipoTrattamento.Tipo)=2)) OR (((IvaTipoTrattamento.Tipo)=6)) OR (((IvaTipoTrattamento.Tipo)=7))"
            On Error GoTo errore

            EseguiSqlComm(sql)
        ElseIf Tipoiva = "V" Or Tipoiva = "AR" Or Tipoiva = "RA" Then

            sql = "INSERT INTO " & NomeTempTotali

            sql = sql & vbCrLf & "("
            sql = sql & vbCrLf & " Aliquota, "
            sql = sql & vbCrLf & " QuotaDeduzione, "
            sql = sql & vbCrLf & " Imponibile,"
            sql = sql & vbCrLf & " IdGruppo, IdConto,"
            sql = sql & vbCrLf & " TipoIva,"
            sql = sql & vbCrLf & " TraIva)"

            sql = sql & vbCrLf & " SELECT "

            sql = sql & NomeTemp & " .Aliquota, "
            sql = sql & NomeTemp & " .QuotaDeduzione,"

            ' Same statement as the branch above except for the sign: withdrawals of 100 and
            ' deposits of 0 give a base of 100.
            sql = sql & vbCrLf & " (Sum(EuroPrelievi)-Sum(EuroDepositi))  AS IvaEuro, "

            sql = sql & NomeTemp & " .IdGruppo, " & NomeTemp & " .IdConto, "
            sql = sql & NomeTemp & " .TipoIva,"
            sql = sql & NomeTemp & " .TraIva"
            sql = sql & vbCrLf & " FROM (" & NomeTemp & "  INNER JOIN IvaTrattamento ON " & NomeTemp & " .TraIva = IvaTrattamento.IdNum)" &
                " INNER JOIN IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
            sql = sql & vbCrLf & " GROUP BY "
            sql = sql & NomeTemp & " .Aliquota, "
            sql = sql & NomeTemp & " .QuotaDeduzione, "
            sql = sql & NomeTemp & " .IdGruppo, " & NomeTemp & " .IdConto, "
            sql = sql & NomeTemp & " .TipoIva, "
            sql = sql & NomeTemp & " .TraIva, "
            sql = sql & vbCrLf & " IvaTipoTrattamento.Tipo"
            sql = sql & vbCrLf & " HAVING (((IvaTipoTrattamento.Tipo)=2)) OR (((IvaTipoTrattamento.Tipo)=6)) OR (((IvaTipoTrattamento.Tipo)=7))"
            EseguiSqlComm(sql)


        End If

        ' This pass edits each total in place to fill the tax, Sigla and descrizione; rows missing
        ' a rate or a base, as judged by IsNt, are left as they are.
        rrcd1.Open("Select * from " & NomeTempTotali, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        With rrcd1
            Do While Not rrcd1.EOF

                If Not IsNt(rrcd1.Fields("Aliquota").Value) And Not IsNt(rrcd1.Fields("Imponibile").Value) Then
                    ' Example: Imponibile 100 at Aliquota 22 gives 22; a base of 33.33 at 22 gives
                    ' 7.3326, which is stored as 7.33 after the rounding below.
                    .Fields("IvaEuro").Value = (.Fields("Imponibile").Value * .Fields("Aliquota").Value) / 100
                    .Fields("IvaEuro").Value = Math.Round(.Fields("IvaEuro").Value, 2)
                    .Fields("Sigla").Value = "IVA" & .Fields("Aliquota").Value
                    .Fields("descrizione").Value = "IVA al " & .Fields("Aliquota").Value & "%"

                    .Update()
                End If


                .MoveNext()
            Loop
            .Close()
        End With


        IdContoiva = 0

        With rrcd0
            TblInput = "SELECT IdGruppo FROM ivaTabellaContiUtili"

            ' A, AR and RA read the VAT account group from row 1 and V, VR and VD from row 2. Any
            ' other type adds no filter, so the first row returned is used.
            If Tipoiva = "A" Or Tipoiva = "AR" Or Tipoiva = "RA" Then
                TblInput = TblInput & " where id = 1"

            End If
            If Tipoiva = "V" Or Tipoiva = "VR" Or Tipoiva = "VD" Then
                TblInput = TblInput & " where id = 2"
            End If
            .Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' Only the first returned row is read; if the query returns no row, reading the field
            ' raises an error and control passes to errore.
            IdContoiva = .Fields("idGruppo").Value
            .Close()
        End With

        ' rrcd0 walks the computed totals while rrcd1 is opened on the whole staging table so the
        ' new tax rows can be appended to it with AddNew.
        TblInput = "Select * from " & NomeTempTotali
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        TblInput = "select * from  " & NomeTemp
        rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        Do While Not rrcd0.EOF

            Calcolo_Iva = Nothing
            Calcolo_Iva_Deducibile = Nothing

            Calcolo_Iva = rrcd0.Fields("IvaEuro").Value
            Calcolo_Iva = Math.Round(Calcolo_Iva, 2)

            ' A QuotaDeduzione flagged by IsNt counts as 0, which makes the whole tax
            ' non-deductible.
            Dim xiva As Double = 0
            If Not IsNt(rrcd0.Fields("QuotaDeduzione").Value) Then
                xiva = rrcd0.Fields("QuotaDeduzione").Value
            End If
            ' Example: a tax of 22.00 with QuotaDeduzione 40 gives 8.80 deductible, leaving 13.20
            ' for the non-deductible row written further down.
            Calcolo_Iva_Deducibile = Math.Round(Calcolo_Iva * xiva / 100, 2)

            ' Any share above 99 is treated as full deduction and the deductible amount is set to
            ' exactly the tax, so the equality tests below take the single-row path; a share of
            ' 99.5 counts as 100 here.
            If xiva > 99 Then
                Calcolo_Iva_Deducibile = Calcolo_Iva
            End If

            ' The deductible row is written only when IsNt does not flag the deductible amount;
            ' the non-deductible row below is decided on its own.
            If IsNt(Calcolo_Iva_Deducibile) Then
            Else

                rrcd1.AddNew()
                rrcd1.Fields("idsede").Value = Id_sedeglobale
                rrcd1.Fields("dataTransazione").Value = Data.Text
                ' The deductible share is booked on the VAT account group looked up above, with no
                ' account or project of its own.
                rrcd1.Fields("IdGruppo").Value = IdContoiva
                rrcd1.Fields("IdConto").Value = 0
                rrcd1.Fields("idprogetto").Value = 0

                ' From here until the method ends, errors still reach the errore handler.
                On Error GoTo errore
                Descrizione.Text = "Iva " & Tipoiva & "  " & rrcd0.Fields("Aliquota").Value & " %"
                rrcd1.Fields("Description").Value = Strings.Left(Descrizione.Text, 60)
                rrcd1.Fields("Ref_Nr").Value = ""
                rrcd1.Fields("idContatto").Value = 0

                rrcd1.Fields("IdValuta").Value = C_Valuta
                rrcd1.Fields("SezIva").Value = Sezionale_Iva
                rrcd1.Fields("tipoiva").Value = rrcd0.Fields("tipoiva").Value
                rrcd1.Fields("NumeroFattura").Value = 0
                If Not IsNt(NumeroFattura.Text) Then
                    rrcd1.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
                End If
                rrcd1.Fields("DataFattura").Value = DataFattura.Text
                ' Amount columns flagged by IsNt are set to 0 first, because the chosen side adds
                ' the tax to its current value.
                If IsNt(rrcd1.Fields("europrelievi").Value) Then rrcd1.Fields("europrelievi").Value = 0
                If IsNt(rrcd1.Fields("eurodepositi").Value) Then rrcd1.Fields("eurodepositi").Value = 0
                If IsNt(rrcd1.Fields("importoprelievi").Value) Then rrcd1.Fields("importoprelievi").Value = 0
                If IsNt(rrcd1.Fields("importodepositi").Value) Then rrcd1.Fields("importodepositi").Value = 0
                ' V, AR and VD book the tax as a withdrawal and zero the deposit side; every other
                ' type, A, VR and RA included, books it as a deposit.
                If Tipoiva = "V" Or Tipoiva = "AR" Or Tipoiva = "VD" Then
                    rrcd1.Fields("europrelievi").Value = rrcd1.Fields("europrelievi").Value + Calcolo_Iva_Deducibile



                    ' For currency codes above 1001 with a rate entered, the currency amount is
                    ' the euro amount divided by TassoCambio, so 8.80 at a rate of 1.10 gives
                    ' 8.00; otherwise it equals the euro amount.
                    If C_Valuta > 1001 And Not IsNt(TassoCambio.Text) Then
                        rrcd1.Fields("importoprelievi").Value = Math.Round(rrcd1.Fields("europrelievi").Value / CDbl(TassoCambio.Text), 2)
                    Else
                        rrcd1.Fields("importoprelievi").Value = rrcd1.Fields("europrelievi").Value
                    End If

                    rrcd1.Fields("importodepositi").Value = 0
                    rrcd1.Fields("eurodepositi").Value = 0
                Else
                    rrcd1.Fields("eurodepositi").Value = rrcd1.Fields("eurodepositi").Value + Calcolo_Iva_Deducibile

                    If C_Valuta > 1001 And Not IsNt(TassoCambio.Text) Then

                        rrcd1.Fields("importodepositi").Value = Math.Round(rrcd1.Fields("eurodepositi").Value / CDbl(TassoCambio.Text), 2)
                    Else
                        rrcd1.Fields("importodepositi").Value = rrcd1.Fields("eurodepositi").Value
                    End If
                    rrcd1.Fields("europrelievi").Value = 0
                    rrcd1.Fields("importoprelievi").Value = 0
                End If


                ' Full deduction takes the Tipo_Iva() code and partial deduction the Tipo_IvaPD()
                ' code; these are the codes the deletes at the top clear on the next run.
                If Calcolo_Iva_Deducibile = Calcolo_Iva Then
                    rrcd1.Fields("TraIva").Value = Tipo_Iva()
                Else

                    rrcd1.Fields("TraIva").Value = Tipo_IvaPD()
                End If
                rrcd1.Fields("Aliquota").Value = rrcd0.Fields("Aliquota").Value
                rrcd1.Fields("QuotaDeduzione").Value = xiva
                rrcd1.Fields("TassoCambio").Value = TassoCambio.Text
                CodiciRiga(rrcd1.Fields("idprogetto").Value)
                rrcd1.Update()

            End If

            ' When part of the tax is not deductible, a second row holds the remainder, 22.00 -
            ' 8.80 = 13.20 in the earlier example, under the Tipo_IvaND() code.
            If Calcolo_Iva_Deducibile = Calcolo_Iva Then
            Else
                rrcd1.AddNew()
                rrcd1.Fields("idsede").Value = Id_sedeglobale
                rrcd1.Fields("dataTransazione").Value = Data.Text

                ' Unlike the deductible row, this one is booked on the account of the originating
                ' total, with its group and project taken from that account through
                ' Conto_Collegato and Progetto_Collegato.
                rrcd1.Fields("idconto").Value = rrcd0.Fields("idconto").Value
                rrcd1.Fields("IdGruppo").Value = Conto_Collegato(rrcd1.Fields("idconto").Value)
                rrcd1.Fields("idprogetto").Value = Progetto_Collegato(rrcd1.Fields("idconto").Value)
                Descrizione.Text = "Iva " & Tipoiva & " " & rrcd0.Fields("Aliquota").Value & " %"
                rrcd1.Fields("Description").Value = Strings.Left(Descrizione.Text, 60)
                rrcd1.Fields("Ref_Nr").Value = ""
                rrcd1.Fields("idContatto").Value = 0
                rrcd1.Fields("IdValuta").Value = C_Valuta
                rrcd1.Fields("SezIva").Value = Sezionale_Iva
                rrcd1.Fields("tipoiva").Value = rrcd0.Fields("tipoiva").Value
                rrcd1.Fields("NumeroFattura").Value = 0
                If Not IsNt(NumeroFattura.Text) Then
                    rrcd1.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
                End If
                rrcd1.Fields("DataFattura").Value = DataFattura.Text
                If IsNt(rrcd1.Fields("europrelievi").Value) Then rrcd1.Fields("europrelievi").Value = 0
                If IsNt(rrcd1.Fields("eurodepositi").Value) Then rrcd1.Fields("eurodepositi").Value = 0


                If Tipoiva = "V" Or Tipoiva = "AR" Or Tipoiva = "VD" Then

                    ' Same side rule as the deductible row, but the amount is the tax minus its
                    ' deductible share.
                    rrcd1.Fields("europrelievi").Value = rrcd1.Fields("europrelievi").Value + Calcolo_Iva - Calcolo_Iva_Deducibile

                    If C_Valuta > 1001 And Not IsNt(TassoCambio.Text) Then
                        rrcd1.Fields("importoprelievi").Value = Math.Round(rrcd1.Fields("europrelievi").Value / CDbl(TassoCambio.Text), 2)
                    Else
                        rrcd1.Fields("importoprelievi").Value = rrcd1.Fields("europrelievi").Value
                    End If
                    rrcd1.Fields("importodepositi").Value = 0
                    rrcd1.Fields("eurodepositi").Value = 0
                Else
                    rrcd1.Fields("eurodepositi").Value = rrcd1.Fields("eurodepositi").Value + Calcolo_Iva - Calcolo_Iva_Deducibile
                    rrcd1.Fields("importoprelievi").Value = 0
                    If C_Valuta > 1001 And Not IsNt(TassoCambio.Text) Then
                        rrcd1.Fields("importodepositi").Value = Math.Round(rrcd1.Fields("eurodepositi").Value / CDbl(TassoCambio.Text), 2)
                    Else
                        rrcd1.Fields("importodepositi").Value = rrcd1.Fields("eurodepositi").Value
                    End If
                    rrcd1.Fields("europrelievi").Value = 0

                End If
                rrcd1.Fields("TraIva").Value = Tipo_IvaND()
                rrcd1.Fields("Aliquota").Value = rrcd0.Fields("Aliquota").Value
                rrcd1.Fields("QuotaDeduzione").Value = xiva

                rrcd1.Fields("TassoCambio").Value = TassoCambio.Text

                CodiciRiga(rrcd1.Fields("idprogetto").Value)
                rrcd1.Update()
            End If

            rrcd0.MoveNext()
        Loop
        rrcd0.Close()

        rrcd1.Close()


        ' These updates must run in this order: a negative amount on one side is first copied,
        ' sign reversed, to the other side, and only afterwards are the leftover negatives zeroed;
        ' importodepositi -12.50 becomes importoprelievi 12.50 with importodepositi 0.
        TblInput = "update  " & NomeTemp & " set importoprelievi = importodepositi * -1 where importodepositi < 0"
        EseguiSqlComm(TblInput)
        TblInput = "update  " & NomeTemp & " set importodepositi = importoprelievi * -1 where importoprelievi < 0"
        EseguiSqlComm(TblInput)

        TblInput = "update  " & NomeTemp & " set europrelievi = eurodepositi * -1 where eurodepositi < 0"
        EseguiSqlComm(TblInput)

        TblInput = "update  " & NomeTemp & " set eurodepositi = europrelievi * -1 where europrelievi < 0"
        EseguiSqlComm(TblInput)

        ' Zeroing has to follow the moves above; run earlier, it would wipe the negatives before
        ' they were carried across.
        TblInput = "update  " & NomeTemp & " set importodepositi =0 where importodepositi < 0"
        EseguiSqlComm(TblInput)

        TblInput = "update  " & NomeTemp & " set importoprelievi =0 where importoprelievi < 0"
        EseguiSqlComm(TblInput)

        TblInput = "update  " & NomeTemp & " set eurodepositi =0  where eurodepositi < 0"
        EseguiSqlComm(TblInput)

        TblInput = "update  " & NomeTemp & " set europrelievi =0  where europrelievi < 0"
        EseguiSqlComm(TblInput)

        ' The payment code, when IsNt does not flag it, is written to every row of the staging
        ' table, not only to the new tax rows.
        If Not IsNt(C_Pagamento) Then
            EseguiSqlComm("update " & NomeTemp & " set    idpagamento = " & C_Pagamento)
        End If
        Exit Sub
errore:
        ' The error is shown and the method stops, closing any recordset still open.
        MsgBox(Err.Description)
        If rrcd1.State = ADODB.ObjectStateEnum.adStateOpen Then
            If rrcd1.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd1.CancelUpdate()
            rrcd1.Close()
        End If
        If rrcd0.State = ADODB.ObjectStateEnum.adStateOpen Then rrcd0.Close()
        Exit Sub

    End Sub

End Class
