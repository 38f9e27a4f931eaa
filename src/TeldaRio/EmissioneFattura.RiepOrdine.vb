' Builds a per-machine order summary for a date range. It first replaces every "--" in order line
' descriptions with a space. It then copies each order line, joined with its header and VAT
' treatment, into the temporary table "Ordine" & NomePc, covering one customer or, when Id_Cliente
' is 999999999, all customers. Finally it writes footer refund totals onto every row of that
' table. The method shares the module-level recordsets rrcd0 and rrcd1, the connections cn and
' cn_temp and the sql string, and it calls ApriTabT before opening the work table.
Partial Module EmissioneFattura



    ''' <summary>
    ''' Both dates are only read; StringaData renders them into the WHERE clauses of the line query
    ''' and the footer query.
    ''' </summary>
    Public Sub CreaRiepOrdine(ByRef Datainizio As Date, ByRef DataFine As Date)
        On Error GoTo errori

        ' Counts the rows added to the work table.
        Dim I As Double

        ' Permanently rewrites OrdineDettaglio before any reading, so "Vite--M6" is stored as
        ' "Vite M6". The keyset cursor with pessimistic locking is what allows rows to be updated
        ' one at a time.
        sql = "select descrizione from OrdineDettaglio where descrizione like '%--%'"
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)
        Do While Not rrcd0.EOF
            rrcd0.Fields("descrizione").Value = Replace(rrcd0.Fields("descrizione").Value, "--", " ")
            rrcd0.Update()

            rrcd0.MoveNext()
        Loop
        ' rrcd0 must be closed here so it can be reopened for the main query.
        rrcd0.Close()


        sql = "Select "
        sql = sql & vbCrLf & " OrdineIntestazione.*,"
        sql = sql & vbCrLf & " OrdineDettaglio.QuantitàOrdinata, "
        sql = sql & vbCrLf & " OrdineDettaglio.Quantità, "
        sql = sql & vbCrLf & " OrdineDettaglio.QuantitàConsegnata, "
        sql = sql & vbCrLf & " OrdineDettaglio.Prezzo,"
        ' Net amount is quantity × price × (100 − ScontoArt) / 100, rounded to 2 decimals: 3 ×
        ' 10.00 with a 5% discount gives 28.50. The three columns apply this to the ordered,
        ' in-delivery and delivered quantities.
        sql = sql & vbCrLf & " ROUND(OrdineDettaglio.QuantitàOrdinata * OrdineDettaglio.Prezzo * (100-OrdineDettaglio.ScontoArt)/100 , 2) AS Imponibile, "
        sql = sql & vbCrLf & " ROUND(OrdineDettaglio.Quantità * OrdineDettaglio.Prezzo  * (100-OrdineDettaglio.ScontoArt)/100 , 2) As InConsegna, "
        sql = sql & vbCrLf & " ROUND(OrdineDettaglio.QuantitàConsegnata * OrdineDettaglio.Prezzo * (100-OrdineDettaglio.ScontoArt)/100, 2) AS Consegnata, "
        sql = sql & vbCrLf & " OrdineDettaglio.AliquotaIva,"
        sql = sql & vbCrLf & " OrdineDettaglio.TraIva AS TrattamentoIva, "
        sql = sql & vbCrLf & " OrdineDettaglio.QuotaDeduzione, "
        sql = sql & vbCrLf & " OrdineDettaglio.descrizione, "
        sql = sql & vbCrLf & " OrdineDettaglio.idArticolo, "
        sql = sql & vbCrLf & " OrdineDettaglio.unmisura,"
        sql = sql & vbCrLf & " OrdineDettaglio.ScontoArt,"
        ' VAT is computed on the ordered quantity: 3 × 10 × 95 × 22 / 10000 = 6.27. The copy loop
        ' still stores 0 in the work table's Iva field.
        sql = sql & vbCrLf & " ROUND(OrdineDettaglio.QuantitàOrdinata * OrdineDettaglio.Prezzo * (100-OrdineDettaglio.ScontoArt) * OrdineDettaglio.AliquotaIva / 10000, 2) AS Iva, "
        ' Every detail row gets the constant position 1.
        sql = sql & vbCrLf & " 1 AS Posizione,"
        sql = sql & vbCrLf & " IvaTrattamento.Tipo, "
        sql = sql & vbCrLf & " IvaTrattamento.Sigla,IvaTrattamento.Descrizione as DesTraiva, "
        sql = sql & vbCrLf & " IvaTipoTrattamento.Sigla AS TipoTrattamento"
        ' Nested join: header and detail are joined on idordine, and that pair is joined to
        ' IvaTrattamento through TraIva = IdNum. Because all joins are inner, lines with no
        ' matching VAT treatment or treatment type are dropped.
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " IvaTipoTrattamento"
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " IvaTrattamento "
        sql = sql & vbCrLf & " ON IvaTipoTrattamento.Tipo = IvaTrattamento.Tipo "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " OrdineIntestazione"
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " OrdineDettaglio "
        sql = sql & vbCrLf & " ON OrdineIntestazione.idordine = OrdineDettaglio.idordine "
        sql = sql & vbCrLf & " ON IvaTrattamento.IdNum = OrdineDettaglio.TraIva"
        sql = sql & vbCrLf & " where "
        ' When Id_Cliente is 999999999 the customer filter is left out. Otherwise the filter ends
        ' with "and", so the date condition always completes the WHERE clause.
        If Id_Cliente <> 999999999 Then
            sql = sql & vbCrLf & " OrdineIntestazione.IdContatto = " & Id_Cliente
            sql = sql & vbCrLf & " and "
        End If

        ' BETWEEN includes both end dates.
        sql = sql & vbCrLf & " OrdineIntestazione.Dataordine between " & StringaData(Datainizio)
        sql = sql & vbCrLf & " and " & StringaData(DataFine)

        ApriTabT()

        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)

        ' The work table name is built from NomePc and opened on cn_temp, not cn.
        rrcd1.Open("Ordine" & NomePc, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)
        Do While Not rrcd0.EOF
            With rrcd1
                .AddNew()
                .Fields("Idordine").Value = rrcd0.Fields("Idordine").Value
                .Fields("Idordine").Value = rrcd0.Fields("Idordine").Value
                .Fields("idContatto").Value = rrcd0.Fields("idContatto").Value
                .Fields("ScontoCliente").Value = rrcd0.Fields("ScontoCliente").Value
                ' The company name comes from F_RagioneSociale by contact id, while the header's
                ' own nomesocietà is used only as the fallback below.
                .Fields("nomesocietà").Value = F_RagioneSociale(.Fields("idContatto").Value)
                .Fields("Indirizzo").Value = rrcd0.Fields("Indirizzo").Value
                .Fields("città").Value = rrcd0.Fields("città").Value
                .Fields("statooprovincia").Value = rrcd0.Fields("statooprovincia").Value
                .Fields("cap").Value = rrcd0.Fields("cap").Value
                .Fields("IdStato").Value = rrcd0.Fields("IdStato").Value
                .Fields("NomeSocietàSpedizione").Value = rrcd0.Fields("NomeSocietàSpedizione").Value
                .Fields("IndirizzoSpedizione").Value = rrcd0.Fields("IndirizzoSpedizione").Value
                .Fields("CittàSpedizione").Value = rrcd0.Fields("CittàSpedizione").Value
                .Fields("statooprovinciaSpedizione").Value = rrcd0.Fields("statooprovinciaSpedizione").Value
                .Fields("CapSpedizione").Value = rrcd0.Fields("CapSpedizione").Value
                .Fields("IdStatoSpedizione").Value = rrcd0.Fields("IdStatoSpedizione").Value
                ' Each shipping field that IsNt flags is filled from the matching main address
                ' field. Fields are checked one by one, so a partly filled shipping address ends
                ' up mixed with the main one.
                If IsNt(.Fields("NomeSocietàSpedizione").Value) Then
                    .Fields("NomeSocietàSpedizione").Value = rrcd0.Fields("nomesocietà").Value
                End If
                If IsNt(.Fields("IndirizzoSpedizione").Value) Then
                    .Fields("IndirizzoSpedizione").Value = rrcd0.Fields("Indirizzo").Value
                End If
                If IsNt(.Fields("CittàSpedizione").Value) Then
                    .Fields("CittàSpedizione").Value = rrcd0.Fields("città").Value
                End If
                If IsNt(.Fields("statooprovinciaSpedizione").Value) Then
                    .Fields("statooprovinciaSpedizione").Value = rrcd0.Fields("statooprovincia").Value
                End If
                If IsNt(.Fields("CapSpedizione").Value) Then
                    .Fields("CapSpedizione").Value = rrcd0.Fields("cap").Value
                End If
                If IsNt(.Fields("IdStatoSpedizione").Value) Then
                    .Fields("IdStatoSpedizione").Value = rrcd0.Fields("IdStato").Value
                End If

                .Fields("NomeSocietàAmministrazione").Value = rrcd0.Fields("NomeSocietàAmministrazione").Value
                .Fields("IndirizzoAmministrazione").Value = rrcd0.Fields("IndirizzoAmministrazione").Value
                .Fields("CittàAmministrazione").Value = rrcd0.Fields("CittàAmministrazione").Value
                .Fields("statooprovinciaamministrazione").Value = rrcd0.Fields("statooprovinciaamministrazione").Value
                .Fields("CapAmministrazione").Value = rrcd0.Fields("CapAmministrazione").Value
                .Fields("IdStatoAmministrazione").Value = rrcd0.Fields("IdStatoAmministrazione").Value
                ' Administration fields use the same per-field fallback to the main address.
                If IsNt(.Fields("NomeSocietàAmministrazione").Value) Then
                    .Fields("NomeSocietàAmministrazione").Value = rrcd0.Fields("nomesocietà").Value
                End If
                If IsNt(.Fields("IndirizzoAmministrazione").Value) Then
                    .Fields("IndirizzoAmministrazione").Value = rrcd0.Fields("Indirizzo").Value
                End If
                If IsNt(.Fields("CittàAmministrazione").Value) Then
                    .Fields("CittàAmministrazione").Value = rrcd0.Fields("città").Value
                End If
                If IsNt(.Fields("statooprovinciaamministrazione").Value) Then
                    .Fields("statooprovinciaamministrazione").Value = rrcd0.Fields("statooprovincia").Value
                End If
                If IsNt(.Fields("CapAmministrazione").Value) Then
                    .Fields("CapAmministrazione").Value = rrcd0.Fields("cap").Value
                End If
                If IsNt(.Fields("IdStatoAmministrazione").Value) Then
                    .Fields("IdStatoAmministrazione").Value = rrcd0.Fields("IdStato").Value
                End If

                .Fields("DataOrdine").Value = rrcd0.Fields("DataOrdine").Value
                .Fields("idtrasportatore").Value = rrcd0.Fields("idtrasportatore").Value
                .Fields("DataConsegna").Value = rrcd0.Fields("DataConsegna").Value
                .Fields("descrizione").Value = rrcd0.Fields("descrizione").Value
                .Fields("TraIva").Value = rrcd0.Fields("TraIva").Value
                ' The exchange rate is fixed at 1 and ImportoValuta at 0, so the amounts travel
                ' only in the Euro columns.
                .Fields("TassoCambio").Value = 1
                .Fields("IDPagamento").Value = rrcd0.Fields("IDPagamento").Value
                ' From here to the end of the method, a failing statement is skipped silently and
                ' the rest still run, including the footer updates. Later errors therefore never
                ' reach errori.
                On Error Resume Next
                .Fields("BancaAppoggio").Value = LeggiBanca()
                .Fields("Idordine").Value = rrcd0.Fields("Idordine").Value
                .Fields("idtipoordine").Value = rrcd0.Fields("idtipoordine").Value
                .Fields("idlistino").Value = rrcd0.Fields("idlistino").Value
                .Fields("idbolla").Value = rrcd0.Fields("idbolla").Value
                .Fields("QuantitàOrdinata").Value = rrcd0.Fields("QuantitàOrdinata").Value
                .Fields("quantità").Value = rrcd0.Fields("quantità").Value
                .Fields("QuantitàConsegnata").Value = rrcd0.Fields("QuantitàConsegnata").Value
                .Fields("Prezzo").Value = rrcd0.Fields("Prezzo").Value
                .Fields("ImportoValuta").Value = 0
                ' ImportoEuro takes the ordered-quantity net amount, while the delivery amounts go
                ' to their own columns.
                .Fields("ImportoEuro").Value = rrcd0.Fields("Imponibile").Value
                .Fields("ImportoConsegna").Value = rrcd0.Fields("inconsegna").Value
                .Fields("ImportoConsegnata").Value = rrcd0.Fields("Consegnata").Value
                .Fields("AliquotaIva").Value = rrcd0.Fields("AliquotaIva").Value
                .Fields("TraIva1").Value = rrcd0.Fields("TrattamentoIva").Value
                .Fields("QuotaDeduzione").Value = rrcd0.Fields("QuotaDeduzione").Value
                .Fields("idArticolo").Value = rrcd0.Fields("idArticolo").Value
                .Fields("UnMisura").Value = rrcd0.Fields("UnMisura").Value
                .Fields("ScontoArt").Value = rrcd0.Fields("ScontoArt").Value
                .Fields("Posizione").Value = rrcd0.Fields("Posizione").Value
                .Fields("tipo").Value = rrcd0.Fields("tipo").Value
                .Fields("Sigla").Value = rrcd0.Fields("Sigla").Value
                .Fields("destraiva").Value = rrcd0.Fields("destraiva").Value
                .Fields("TipoTrattamento").Value = rrcd0.Fields("TipoTrattamento").Value
                .Fields("Iva").Value = 0
                ' The row is written before the cursor advances; each source line yields exactly
                ' one work row.
                .Update()
                I += 1
            End With
            rrcd0.MoveNext()
        Loop
        rrcd0.Close()

        ' The work table is complete before the footer totals are applied to it by separate
        ' statements.
        rrcd1.Close()

        ' Totals the footer prices of that customer's orders (of all customers in all-customers
        ' mode) in the range, one row per footer
        ' description.
        sql = "Select "
        ' Rows are grouped only by description, so refunds from several orders in the range add up
        ' into one total.
        sql = sql & vbCrLf & " sum(ordinePiede.prezzo) as imponibile, "
        sql = sql & vbCrLf & " ordinePiede.Descrizione as Descrizione"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " OrdineIntestazione"
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " ordinePiede "
        sql = sql & vbCrLf & " ON OrdineIntestazione.idordine = ordinePiede.idordine "
        sql = sql & vbCrLf & " where "
        If Id_Cliente <> 999999999 Then
            sql = sql & vbCrLf & " OrdineIntestazione.IdContatto = " & Id_Cliente
            sql = sql & vbCrLf & " and "
        End If
        sql = sql & vbCrLf & " OrdineIntestazione.Dataordine between " & StringaData(Datainizio)
        sql = sql & vbCrLf & " and " & StringaData(DataFine)
        sql = sql & vbCrLf & " group by"
        sql = sql & vbCrLf & " ordinePiede.Descrizione"
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)

        Do While Not rrcd0.EOF
            Dim Impo As Decimal
            ' A NULL sum skips the row, leaving the refund columns untouched.
            If IsNt(rrcd0.Fields("Imponibile").Value) Then
                GoTo prossimo
            End If
            ' Example: a total of 12.50 is written as 1250, and the second update divides it back
            ' to 12.5.
            Impo = rrcd0.Fields("Imponibile").Value * 100
            ' Descriptions must match exactly; any other footer description is ignored.
            If rrcd0.Fields("descrizione").Value = "Rimborso Spese Spedizione" Then
                ' No WHERE clause: every row of the work table gets the same total.
                sql = "update Ordine" & NomePc & " set RmborsoSpedizione = " & Impo
                EseguiSqlCommTmp(sql)
                sql = "update Ordine" & NomePc & " set RmborsoSpedizione = RmborsoSpedizione/100"
                EseguiSqlCommTmp(sql)
            End If
            If rrcd0.Fields("descrizione").Value = "Rimborso Spese Incasso" Then
                ' Collection refunds follow the same write-then-divide steps into RmborsoIncasso.
                sql = "update Ordine" & NomePc & " set RmborsoIncasso = " & Impo
                EseguiSqlCommTmp(sql)
                sql = "update Ordine" & NomePc & " set RmborsoIncasso = RmborsoIncasso/100"
                EseguiSqlCommTmp(sql)
            End If
prossimo:
            rrcd0.MoveNext()
        Loop

        ' The footer recordset is not closed in the loop; closing is left to Close_rrcd.
        Close_rrcd()

        ' Exit Sub keeps normal flow from running into the handler.
        Exit Sub
errori:
        MsgBox(Err.Description)
        ' Execution continues after the failing statement, so a failed step does not stop the run.
        Resume Next

    End Sub
End Module
