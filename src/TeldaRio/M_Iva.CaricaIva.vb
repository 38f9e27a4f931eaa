' Rebuilds the VAT lines of an entry kept in the table named by NomeTemp. CaricaIva first deletes
' the VAT lines from an earlier run and empties NomeTempTotali. It then sums taxable amounts into
' NomeTempTotali by rate, deduction share, account and VAT treatment, and computes each total's
' VAT. For each total it adds to NomeTemp a deductible line on the VAT account from
' ivaTabellaContiUtili and, when needed, a non-deductible line on the originating account. Last,
' it moves negative amounts to the opposite column; C_TipoIva chooses the sign of the sums, the
' VAT account row and the column used.
Partial Friend Class M_Iva
    Inherits System.Windows.Forms.Form
    '---------------------------------------------------------------------------------------
    ' Module    : M_Iva
    ' DateTime  : 08/08/2008 10:17
    '---------------------------------------------------------------------------------------
    Private Sub CaricaIva()
        ' The handler is in force before the deletes. A failing query or field access is reported,
        ' and the later steps then work on whatever the earlier ones left.
        On Error GoTo Errore
        Dim CondizioneD As Double

        ' Lines written by an earlier run carry one of these three TraIva codes, and only these
        ' codes are assigned below. Removing them first means a second run replaces the VAT lines
        ' instead of adding another set.
        cn.Execute("delete from " & NomeTemp & " where TraIva =" & Tipo_Iva())
        cn.Execute("delete from " & NomeTemp & " where TraIva =" & Tipo_IvaPD())
        cn.Execute("delete from " & NomeTemp & " where TraIva =" & Tipo_IvaND())
        cn.Execute("delete from " & NomeTempTotali)
        ' A and VR sum deposits minus withdrawals, while V, AR and RA sum withdrawals minus
        ' deposits. For any other code, VD included, nothing is inserted, so both loops below find
        ' no rows.
        If C_TipoIva = "A" Or C_TipoIva = "VR" Then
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
            ' The difference lands in Imponibile, the taxable base. Every grouped column, TraIva
            ' included, gives its own totals row.
            sql = sql & vbCrLf & " (Sum(EuroDepositi)-Sum(EuroPrelievi)) AS IvaEuro, "
            sql = sql & NomeTemp & " .IdGruppo, " & NomeTemp & " .IdConto, "
            sql = sql & NomeTemp & " .TipoIva,"
            sql = sql & NomeTemp & " .TraIva"
            sql = sql & vbCrLf & " FROM (" & NomeTemp & "  INNER JOIN IvaTrattamento ON " & NomeTemp & " .TraIva = IvaTrattamento.IdNum) INNER JOIN IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
            sql = sql & vbCrLf & " GROUP BY "
            sql = sql & NomeTemp & " .Aliquota, "
            sql = sql & NomeTemp & " .QuotaDeduzione, "
            sql = sql & NomeTemp & " .IdGruppo, " & NomeTemp & " .IdConto, "
            sql = sql & NomeTemp & " .TipoIva, "
            sql = sql & NomeTemp & " .TraIva, "
            sql = sql & vbCrLf & " IvaTipoTrattamento.Tipo"
            ' Only source rows whose treatment, looked up through IvaTrattamento, has Tipo 2, 6 or
            ' 7 feed the totals.
            sql = sql & vbCrLf & " HAVING (((IvaTipoTrattamento.Tipo)=2)) OR (((IvaTipoTrattamento.Tipo)=6)) OR (((IvaTipoTrattamento.Tipo)=7))"
            On Error GoTo Errore
            EseguiSqlComm(sql)
        Else
            If C_TipoIva = "V" Or C_TipoIva = "AR" Or C_TipoIva = "RA" Then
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
                ' The sign is reversed from the first branch. For V, AR and RA, withdrawals count
                ' as positive taxable amounts.
                sql = sql & vbCrLf & " (Sum(EuroPrelievi)-Sum(EuroDepositi))  AS IvaEuro, "
                sql = sql & NomeTemp & " .IdGruppo, " & NomeTemp & " .IdConto, "
                sql = sql & NomeTemp & " .TipoIva,"
                sql = sql & NomeTemp & " .TraIva"
                sql = sql & vbCrLf & " FROM (" & NomeTemp & "  INNER JOIN IvaTrattamento ON " & NomeTemp & " .TraIva = IvaTrattamento.IdNum) INNER JOIN IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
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
        End If
        ' Keyset and pessimistic locking let each totals row be edited in place as the cursor
        ' walks it.
        rrcd1.Open("Select * from " & NomeTempTotali, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do Until rrcd1.EOF
            ' VAT is computed only when IsNt is false for both rate and base. Example: Imponibile
            ' 250 at Aliquota 22 gives 55.00 in IvaEuro, Sigla "IVA22" and descrizione "IVA al
            ' 22%".
            If Not IsNt(rrcd1.Fields("Aliquota").Value) _
                And Not IsNt(rrcd1.Fields("Imponibile").Value) Then
                rrcd1.Fields("IvaEuro").Value = rrcd1.Fields("Imponibile").Value * rrcd1.Fields("Aliquota").Value / 100
                rrcd1.Fields("IvaEuro").Value = Math.Round(rrcd1.Fields("IvaEuro").Value, 2)
                rrcd1.Fields("Sigla").Value = "IVA" & rrcd1.Fields("Aliquota").Value

                rrcd1.Fields("descrizione").Value = "IVA al " & rrcd1.Fields("Aliquota").Value & "%"
                rrcd1.Update
            End If
            rrcd1.MoveNext
        Loop
        rrcd1.Close

        ' IdContoiva is reset to 0 first. If the lookup below returns no row, reading its field
        ' fails, Errore reports it and the lines are posted to group 0.
        IdContoiva = 0
        TblInput = "SELECT IdGruppo FROM ivaTabellaContiUtili"

        ' A, AR and RA read row 1, V, VR and VD row 2.
        If C_TipoIva = "A" Or C_TipoIva = "AR" Or C_TipoIva = "RA" Then
            TblInput = TblInput & " where id = 1"
        End If


        ' When C_TipoIva is in neither list, no where clause is added and the first row the query
        ' returns is used.
        If C_TipoIva = "V" Or C_TipoIva = "VR" Or C_TipoIva = "VD" Then
            TblInput = TblInput & " where id = 2"
        End If
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        IdContoiva = rrcd0.Fields("idGruppo").Value
        rrcd0.Close

        TblInput = "Select * from " & NomeTempTotali
        ' rrcd0 walks the totals while rrcd1 receives the new lines. Each new line is written to
        ' NomeTemp at its Update.
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        TblInput = "select * from  " & NomeTemp
        rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        ' Each rate of an account yields a deductible line on the VAT account and, when only part
        ' is deductible, a non-deductible line on that account.
        Do Until rrcd0.EOF
            ' Both amounts are cleared each pass so that no value from the previous totals row
            ' carries over.
            Calcolo_Iva = Nothing
            Calcolo_Iva_Deducibile = Nothing
            Calcolo_Iva = rrcd0.Fields("IvaEuro").Value
            Calcolo_Iva = Math.Round(Calcolo_Iva, 2)
            CondizioneD = 0
            If Not IsNt(rrcd0.Fields("QuotaDeduzione").Value) Then
                CondizioneD = rrcd0.Fields("QuotaDeduzione").Value
            End If
            ' Example: VAT 55.00 with QuotaDeduzione 40 gives a deductible 22.00 and leaves 33.00
            ' for the non-deductible line. An empty share counts as 0.
            Calcolo_Iva_Deducibile = Math.Round(Calcolo_Iva * CondizioneD / 100, 2)
            ' Above 99 the whole VAT is taken exactly. The equality tests further down then pick
            ' Tipo_Iva and skip the non-deductible line, with no rounding difference in the way.
            If CondizioneD > 99 Then
                Calcolo_Iva_Deducibile = Calcolo_Iva
            End If
            ' When IsNt reports the deductible amount as empty, only the non-deductible line is
            ' written for this total.
            If IsNt(Calcolo_Iva_Deducibile) Then
                GoTo SCAP0
            End If
            rrcd1.AddNew()
            rrcd1.Fields("idsede").Value = Id_sedeglobale
            rrcd1.Fields("dataTransazione").Value = Data.Text
            rrcd1.Fields("IdGruppo").Value = IdContoiva
            rrcd1.Fields("IdConto").Value = 0
            rrcd1.Fields("idprogetto").Value = 0

            ' From here to the end of the procedure, errors still go to Errore, which reports
            ' them and carries on with the next statement.
            On Error GoTo Errore
            Descrizione.Text = "Iva " & C_TipoIva & "  " & rrcd0.Fields("Aliquota").Value & " %"
            rrcd1.Fields("Description").Value = Strings.Left(Descrizione.Text, 60)
            rrcd1.Fields("Ref_Nr").Value = ""
            rrcd1.Fields("idContatto").Value = 0
            rrcd1.Fields("IdValuta").Value = C_Valuta
            rrcd1.Fields("SezIva").Value = C_Sezionale_Iva
            rrcd1.Fields("TipoIva").Value = rrcd0.Fields("TipoIva").Value
            rrcd1.Fields("NumeroFattura").Value = 0
            If Not IsNt(NumeroFattura.Text) Then
                rrcd1.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
            End If
            rrcd1.Fields("DataFattura").Value = DataFattura.Text
            ' A new record's amount fields are set to 0 when empty, so the additions below start
            ' from a number.
            If IsNt(rrcd1.Fields("europrelievi").Value) Then
                rrcd1.Fields("europrelievi").Value = 0
            End If
            If IsNt(rrcd1.Fields("eurodepositi").Value) Then
                rrcd1.Fields("eurodepositi").Value = 0
            End If
            If IsNt(rrcd1.Fields("importoprelievi").Value) Then
                rrcd1.Fields("importoprelievi").Value = 0
            End If
            If IsNt(rrcd1.Fields("importodepositi").Value) Then
                rrcd1.Fields("importodepositi").Value = 0
            End If

            ' V, AR and VD post the VAT as a withdrawal, and every other code posts it as a
            ' deposit. The opposite column is zeroed in both cases.
            If C_TipoIva = "V" Or C_TipoIva = "AR" Or C_TipoIva = "VD" Then
                rrcd1.Fields("europrelievi").Value = rrcd1.Fields("europrelievi").Value + Calcolo_Iva_Deducibile
                ' For C_Valuta above 1001 with a rate entered, the currency amount is the euro
                ' amount divided by TassoCambio. Example: 22.00 at 1.1 gives 20.00. Otherwise the
                ' currency amount repeats the euro amount.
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
            ' A fully deductible total is marked Tipo_Iva, and a partly deductible one is marked
            ' Tipo_IvaPD.
            If Calcolo_Iva_Deducibile = Calcolo_Iva Then
                rrcd1.Fields("TraIva").Value = Tipo_Iva()
            Else
                rrcd1.Fields("TraIva").Value = Tipo_IvaPD()
            End If
            rrcd1.Fields("Aliquota").Value = rrcd0.Fields("Aliquota").Value
            rrcd1.Fields("QuotaDeduzione").Value = CondizioneD
            rrcd1.Fields("TassoCambio").Value = TassoCambio.Text
            I_Iva.CodiciRiga(rrcd1.Fields("idprogetto").Value)

            rrcd1.Update()
SCAP0:
            ' The deductible line's branch also reaches this label. When all of the VAT is
            ' deductible, there is no non-deductible remainder to post.
            If Calcolo_Iva_Deducibile = Calcolo_Iva Then
                GoTo SCAP2
            End If
            rrcd1.AddNew()
            rrcd1.Fields("idsede").Value = Id_sedeglobale
            rrcd1.Fields("dataTransazione").Value = Data.Text
            ' The non-deductible part is posted to the account that the totals row was summed on,
            ' not to the VAT account.
            rrcd1.Fields("idconto").Value = rrcd0.Fields("idconto").Value
            ' The account is the one the totals row was summed on; group and project follow it.
            rrcd1.Fields("IdGruppo").Value = Conto_Collegato(rrcd1.Fields("idconto").Value)
            rrcd1.Fields("idprogetto").Value = Progetto_Collegato(rrcd1.Fields("idconto").Value)
            Descrizione.Text = "Iva " & C_TipoIva & " " & rrcd0.Fields("Aliquota").Value & " %"
            rrcd1.Fields("Description").Value = Strings.Left(Descrizione.Text, 60)
            rrcd1.Fields("Ref_Nr").Value = ""
            rrcd1.Fields("idContatto").Value = 0
            rrcd1.Fields("IdValuta").Value = C_Valuta
            rrcd1.Fields("SezIva").Value = C_Sezionale_Iva
            rrcd1.Fields("TipoIva").Value = rrcd0.Fields("TipoIva").Value
            rrcd1.Fields("NumeroFattura").Value = 0
            If Not IsNt(NumeroFattura.Text) Then
                rrcd1.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
            End If
            rrcd1.Fields("DataFattura").Value = DataFattura.Text
            If IsNt(rrcd1.Fields("europrelievi").Value) Then
                rrcd1.Fields("europrelievi").Value = 0
            End If
            If IsNt(rrcd1.Fields("eurodepositi").Value) Then
                rrcd1.Fields("eurodepositi").Value = 0
            End If
            If C_TipoIva = "V" Or C_TipoIva = "AR" Or C_TipoIva = "VD" Then
                ' The remainder is the rounded VAT minus its deductible part, for example 55.00 −
                ' 22.00 = 33.00. It goes in the same column the deductible line used.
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

            ' Tipo_IvaND marks the remainder line, so the delete at the start of the next run also
            ' catches it.
            rrcd1.Fields("TraIva").Value = Tipo_IvaND()
            rrcd1.Fields("Aliquota").Value = rrcd0.Fields("Aliquota").Value
            rrcd1.Fields("QuotaDeduzione").Value = CondizioneD
            rrcd1.Fields("TassoCambio").Value = TassoCambio.Text
            I_Iva.CodiciRiga(rrcd1.Fields("idprogetto").Value)

            rrcd1.Update()
SCAP2:
            rrcd0.MoveNext
        Loop
        rrcd0.Close
        rrcd1.Close


        ' This runs over the whole table, not only the new lines. A negative amount becomes its
        ' positive value in the opposite column; for example, eurodepositi −22 gives europrelievi
        ' 22. Each row matched by the first statement of a pair now holds a positive value in the
        ' other column, so the second statement leaves it alone.
        TblInput = "update  " & NomeTemp & " set importoprelievi = importodepositi * -1 where importodepositi < 0"
        EseguiSqlComm(TblInput)
        TblInput = "update  " & NomeTemp & " set importodepositi = importoprelievi * -1 where importoprelievi < 0"
        EseguiSqlComm(TblInput)
        TblInput = "update  " & NomeTemp & " set europrelievi = eurodepositi * -1 where eurodepositi < 0"
        EseguiSqlComm(TblInput)
        TblInput = "update  " & NomeTemp & " set eurodepositi = europrelievi * -1 where europrelievi < 0"
        EseguiSqlComm(TblInput)
        ' After the moves, any amount still negative is set to 0, so every amount column ends up
        ' zero or positive.
        TblInput = "update  " & NomeTemp & " set importodepositi =0 where importodepositi < 0"
        EseguiSqlComm(TblInput)
        TblInput = "update  " & NomeTemp & " set importoprelievi =0 where importoprelievi < 0"
        EseguiSqlComm(TblInput)
        TblInput = "update  " & NomeTemp & " set eurodepositi =0  where eurodepositi < 0"
        EseguiSqlComm(TblInput)
        TblInput = "update  " & NomeTemp & " set europrelievi =0  where europrelievi < 0"
        EseguiSqlComm(TblInput)
        Exit Sub
' Each failing statement shows its message and execution resumes at the next statement. A failed
' step therefore does not stop the ones after it.
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub
End Class
