' Builds printable invoice data for one invoice in two temporary tables named with the NomePc
' suffix, and checks whether delivery notes mix price lists. CreaFatturaDescrizione reads the
' invoice header into rrcd2 and its description into rrcd3. It then writes one row per VAT group
' into the "Fattura" temp table through rrcd1. Next it reopens rrcd2 on the "ScadenzeFattura" temp
' table and copies the instalments into it. The module-level recordsets, sql and Stringa are
' reused from step to step, so the order of the Open and Close calls matters. Misto uses its own
' local recordset.
Imports ADODB.CursorTypeEnum
Imports ADODB.LockTypeEnum
Partial Module EmissioneFattura

    ''' <summary>
    ''' The ByRef arguments are only read here. NumeroFattura selects the rows, and NumeroFatt,
    ''' ImportoFattura and ImportoIva are copied unchanged onto every output row.
    ''' </summary>
    Public Sub CreaFatturaDescrizione(ByRef NumeroFattura As Double, ByRef DataFattura As Date, ByRef ImportoFattura As Decimal, ByRef ImportoIva As Decimal, ByRef NumeroFatt As String)

        Dim Cont1 As Double

        ' The handler at the end shows the error text and resumes at the next statement, so a
        ' failing step is reported but the rest of the routine still runs.
        On Error GoTo CreaFatturaDescrizione_Err
        sql = "Select "
        sql = sql & vbCrLf & " * "
        sql = sql & vbCrLf & " from "
        sql = sql & vbCrLf & " FatturaIntestazione"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " FatturaIntestazione.IdFattura = " & NumeroFattura

        ' rrcd2 keeps the header row open through the first loop, where every output row reads its
        ' fields.
        rrcd2.Open(sql, cn, adOpenKeyset, adLockPessimistic)
        sql = "Select "
        sql = sql & vbCrLf & " * "
        sql = sql & vbCrLf & " from "
        sql = sql & vbCrLf & " FatturaDescrizone"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " IdFattura = " & NumeroFattura
        ' Only the current first description row is used, and only if one exists.
        rrcd3.Open(sql, cn, adOpenKeyset, adLockPessimistic)
        sql = "Select "

        ' Sums the positive unit prices per VAT rate and treatment. For example, detail lines of
        ' 100 and 50 at one rate and 30 with another treatment give two rows, 150 and 30.
        sql = sql & vbCrLf & " sum(FatturaDettaglio.Prezzounitario) as Importo,"
        sql = sql & vbCrLf & " FatturaDettaglio.AliquotaIva,"
        sql = sql & vbCrLf & " FatturaDettaglio.TraIva AS TrattamentoIva, "
        sql = sql & vbCrLf & " IvaTrattamento.Tipo, "
        sql = sql & vbCrLf & " IvaTrattamento.Sigla,"
        sql = sql & vbCrLf & " IvaTrattamento.Descrizione as DesTraiva, "
        sql = sql & vbCrLf & " IvaTipoTrattamento.Sigla AS TipoTrattamento"

        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " IvaTipoTrattamento"
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " IvaTrattamento "
        sql = sql & vbCrLf & " ON IvaTipoTrattamento.Tipo = IvaTrattamento.Tipo "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " FatturaIntestazione"
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " FatturaDettaglio "
        sql = sql & vbCrLf & " ON FatturaIntestazione.IdFattura = FatturaDettaglio.IdFattura "
        ' This ON clause belongs to the outer join: it links IvaTrattamento to the nested join of
        ' header and detail lines.
        sql = sql & vbCrLf & " ON IvaTrattamento.IdNum = FatturaDettaglio.TraIva"

        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " FatturaIntestazione.IdFattura = " & NumeroFattura
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " FatturaDettaglio.Prezzounitario>0 "
        sql = sql & vbCrLf & " group by "
        sql = sql & vbCrLf & " FatturaDettaglio.AliquotaIva,"
        sql = sql & vbCrLf & " FatturaDettaglio.TraIva, "
        sql = sql & vbCrLf & " IvaTrattamento.Tipo, "
        sql = sql & vbCrLf & " IvaTrattamento.Sigla,"
        sql = sql & vbCrLf & " IvaTrattamento.Descrizione, "
        sql = sql & vbCrLf & " IvaTipoTrattamento.Sigla "
        On Error GoTo CreaFatturaDescrizione_Err

        ApriTabT()
        rrcd0.Open(sql, cn, adOpenKeyset, adLockPessimistic)
        rrcd1.Open("Fattura" & NomePc, cn_temp, adOpenKeyset, adLockPessimistic)
        ' With no VAT groups, the loop and the closes that follow it are skipped.
        If rrcd0.EOF Then
            GoTo Prosegui
        End If
        Dim NumeroSocietà As Double
        NumeroSocietà = rrcd2.Fields("IdFattura" & NomePc).Value
        Cont1 = 1

        ' Each VAT group row becomes one temp row. The header fields repeat on every row, and only
        ' the amount and VAT fields differ.
        Do While rrcd0.EOF = False
            Stringa = rrcd0.RecordCount
            rrcd1.AddNew()
            rrcd1.Fields("SezIva").Value = rrcd2.Fields("SezIva").Value
            rrcd1.Fields("idContatto").Value = rrcd2.Fields("idContatto").Value
            ' The company name is looked up from the contact id that was just written to the new
            ' row.
            rrcd1.Fields("nomesocietà").Value = F_RagioneSociale(rrcd1.Fields("idContatto").Value)
            rrcd1.Fields("Indirizzo").Value = rrcd2.Fields("Indirizzo").Value
            rrcd1.Fields("città").Value = rrcd2.Fields("città").Value
            rrcd1.Fields("statooprovincia").Value = rrcd2.Fields("statooprovincia").Value
            rrcd1.Fields("cap").Value = rrcd2.Fields("cap").Value
            rrcd1.Fields("IdStato").Value = rrcd2.Fields("IdStato").Value
            If Not rrcd3.EOF Then
                rrcd1.Fields("descrizione").Value = rrcd3.Fields("descrizione").Value
            End If
            rrcd1.Fields("numerotransazione").Value = rrcd2.Fields("numerotransazione").Value
            rrcd1.Fields("dataTransazione").Value = rrcd2.Fields("dataTransazione").Value
            rrcd1.Fields("tipoiva").Value = rrcd2.Fields("tipoiva").Value
            rrcd1.Fields("NumeroFattura" & NomePc).Value = NumeroFatt
            rrcd1.Fields("DataFattura" & NomePc).Value = rrcd2.Fields("DataFattura" & NomePc).Value
            rrcd1.Fields("TraIva").Value = rrcd2.Fields("TraIva").Value
            rrcd1.Fields("TassoCambio").Value = 1
            rrcd1.Fields("IDPagamento").Value = rrcd2.Fields("IDPagamento").Value
            rrcd1.Fields("IdBanca").Value = rrcd2.Fields("IdBanca").Value

            rrcd1.Fields("ImportoFattura" & NomePc).Value = ImportoFattura
            rrcd1.Fields("ImportoIva").Value = ImportoIva
            On Error Resume Next
            rrcd1.Fields("PrezzoUnitario").Value = rrcd0.Fields("importo").Value
            rrcd1.Fields("tipo").Value = rrcd0.Fields("tipo").Value
            rrcd1.Fields("Sigla").Value = rrcd0.Fields("Sigla").Value
            rrcd1.Fields("destraiva").Value = rrcd0.Fields("destraiva").Value
            rrcd1.Update()
            rrcd0.MoveNext()
        Loop
        rrcd0.Close()

        rrcd1.Close()
        rrcd3.Close()
Prosegui:
        Dim TotRata As Decimal
        Dim ImpianstoFatt As Double
        ImpianstoFatt = 0
        TotRata = 0
        Dim CodAnno As Double

        'lettura delle rate in funzione anche del pagamento
        sql = "Select "
        sql = sql & vbCrLf & " ClientiIncassi.DataPagamento, "
        sql = sql & vbCrLf & " ClientiIncassi.ImportoPagamento, "
        sql = sql & vbCrLf & " ClientiIncassi.RataNr, "
        sql = sql & vbCrLf & " ClientiIncassi.IDPagamento "
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " ClientiCrediti"
        sql = sql & vbCrLf & " Left JOIN"
        sql = sql & vbCrLf & " ClientiIncassi "
        sql = sql & vbCrLf & " ON ClientiIncassi.IdDebito = ClientiCrediti.IdDebito "
        ' Takes the last six characters of the number's text, divides by 10 and truncates. For
        ' example, 1202301 becomes "202301", then 20230.
        CodAnno = Int(Right(NumeroFattura, 6) / 10)
        sql = sql & vbCrLf & " where "
        ' Apostrophes are doubled so the text fits in the SQL literal. With LIKE, any % or _ in
        ' NumeroFatt acts as a wildcard.
        sql = sql & vbCrLf & " ClientiCrediti.NumeroFattura like '" & Replace(NumeroFatt, "'", "''") & "'"

        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " ClientiCrediti.DataEmissione= " & StringaData(DataFattura)
        sql = sql & vbCrLf & " order  by"
        sql = sql & vbCrLf & " ClientiIncassi.DataPagamento, "
        sql = sql & vbCrLf & " ClientiIncassi.ImportoPagamento, "
        sql = sql & vbCrLf & " ClientiIncassi.RataNr, "
        sql = sql & vbCrLf & " ClientiIncassi.IDPagamento "
        ' Both recordsets must be closed before they are reopened: rrcd0 on the instalment query
        ' and rrcd2 on the instalment temp table.
        rrcd2.Close()
        rrcd0.Close()
        rrcd0.Open(sql, cn, adOpenKeyset, adLockPessimistic)

        rrcd2.Open("ScadenzeFattura" & NomePc, cn_temp, adOpenKeyset, adLockPessimistic)
        Stringa = ""
        Do While rrcd0.EOF = False
            If Not IsNt(rrcd0.Fields("ImportoPagamento").Value) Then
                rrcd2.AddNew()
                rrcd2.Fields("DataScadenza").Value = rrcd0.Fields("DataPagamento").Value
                rrcd2.Fields("importo").Value = rrcd0.Fields("ImportoPagamento").Value
                rrcd2.Fields("IDPagamento").Value = rrcd0.Fields("IDPagamento").Value
                rrcd2.Fields("RataNr").Value = rrcd0.Fields("RataNr").Value
                ' Builds one text run of all instalments, such as " Al <date> € 1.234,50".
                ' FormatNumber gives two decimals using the regional settings.
                Stringa = Stringa & " Al " & rrcd0.Fields("DataPagamento").Value & " € " & FormatNumber(rrcd0.Fields("ImportoPagamento").Value, 2)
                rrcd2.Update()
            End If
            ' This runs for every row, including rows with no payment, so after the loop
            ' C_Pagamento holds the IDPagamento of the last row read.
            C_Pagamento = rrcd0.Fields("IDPagamento").Value
            rrcd0.MoveNext()
        Loop
        sql = "update fattura set Scadenze = '" & Stringa & "'"

        ' Error handling goes back to the message handler before the shared recordsets are closed.
        On Error GoTo CreaFatturaDescrizione_Err
        Close_rrcd()

        Exit Sub
CreaFatturaDescrizione_Err:
        MsgBox(Err.Description)
        Resume Next
    End Sub



    ''' <summary>
    ''' Returns True when the delivery notes in the date range use at least two different price
    ''' lists among ids 1, 2 and 3.
    ''' </summary>
    Function Misto(ByRef Datainizio As Date, ByRef DataFine As Date) As Boolean
        Misto = False
        Dim rr As New ADODB.Recordset
        sql = "select  BolleDettaglio.idlistino from "
        sql = sql & vbCrLf & " BolleIntestazione"
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " BolleDettaglio "
        sql = sql & vbCrLf & " ON BolleIntestazione.IdBolla = BolleDettaglio.IdBolla "

        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " BolleIntestazione.DataBolla between " & StringaData(Datainizio)
        sql = sql & vbCrLf & " and " & StringaData(DataFine)
        ' When Id_Cliente is neither null nor 999999999, only that contact's notes are searched.
        ' Otherwise notes for all contacts are included.
        If Not IsNt(Id_Cliente) And Not Id_Cliente = 999999999 Then
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " BolleIntestazione.idcontatto = " & Id_Cliente
        End If
        sql = sql & vbCrLf & " and "
        ' The group by returns one row per distinct price list id found. For example, lists 1 and
        ' 3 give two rows, so the result is True.
        sql = sql & vbCrLf & " (BolleDettaglio.idlistino = 1 or BolleDettaglio.idlistino = 2 or BolleDettaglio.idlistino = 3)"
        sql = sql & vbCrLf & " group By BolleDettaglio.idlistino"
        rr.Open(sql, cn, adOpenKeyset, adLockPessimistic)
        If Not rr.EOF Then
            ' Moving to the last row first makes sure RecordCount reflects every grouped row
            ' before it is compared.
            rr.MoveLast()
            If rr.RecordCount > 1 Then Misto = True
        End If
        rr.Close()
        rr = Nothing
    End Function

End Module
