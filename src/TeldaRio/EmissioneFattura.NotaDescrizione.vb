' Prepares the print data for a credit note in per-computer temporary tables. It reads the note
' header, its description and the sum of its positive detail prices, then adds invoice rows to the
' "Fattura" table for this computer on cn_temp. It then reads the instalments of the credit
' recorded under the given invoice number and date, copies each paid amount into the
' "ScadenzeFattura" table for this computer and builds a text summary in Stringa. It shares the
' module-level recordsets rrcd0 to rrcd3, sql, Stringa and C_Pagamento, and reopens rrcd0 and
' rrcd2 on new sources, so the order of opens and closes matters.
Option Explicit On

Imports System.Math
Imports Microsoft.Office.Interop


Partial Module EmissioneFattura

    ''' <summary>
    ''' None of the ByRef arguments is assigned here; NumeroNota keys the queries and is
    ''' concatenated into the SQL as a number, and NumeroFatt and DataNota select the credit whose
    ''' instalments are listed.
    ''' </summary>
    Sub CreaNotaDescrizione(ByRef NumeroNota As Double, ByRef DataNota As Date, ByRef ImportoNota As Decimal, ByRef ImportoIva As Decimal, ByRef NumeroFatt As String)
        Dim Sp As Decimal
        Dim Bp As Double
        Dim Appoggio As Double = 0
        Dim C_Numerico As Double = 0
        Dim D_Numerico As Double

        Dim i As Double
        ' Any error jumps to DANI, which shows the message and resumes at the next statement, so
        ' one failing step does not stop the rest.
        On Error GoTo DANI
        Dim Importo As Double

        sql = "Select "
        sql = sql & vbNewLine & " * "
        sql = sql & vbNewLine & " from "
        sql = sql & vbNewLine & " NotaIntestazione"
        sql = sql & vbNewLine & " where "
        sql = sql & vbNewLine & " NotaIntestazione.IdNota = " & NumeroNota
        ' rrcd2 stays open on the header row so its values can be copied into each invoice row,
        ' and is closed only before it is reused for the due-dates table.
        rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        sql = "Select "
        sql = sql & vbNewLine & " * "
        sql = sql & vbNewLine & " from "
        sql = sql & vbNewLine & " NotaDescrizone"
        sql = sql & vbNewLine & " where "
        sql = sql & vbNewLine & " IdNota = " & NumeroNota
        rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        ' Only detail lines with a price above zero are summed, so zero and negative lines do not
        ' count toward the importo column.
        sql = "Select "
        sql = sql & vbNewLine & " sum(NotaDettaglio.Prezzounitario) as Importo"
        sql = sql & vbNewLine & " FROM "
        sql = sql & vbNewLine & " NotaIntestazione"
        sql = sql & vbNewLine & " INNER JOIN"
        sql = sql & vbNewLine & " NotaDettaglio "
        sql = sql & vbNewLine & " ON NotaIntestazione.IdNota = NotaDettaglio.IdNota "
        sql = sql & vbNewLine & " where "
        sql = sql & vbNewLine & " NotaIntestazione.IdNota = " & NumeroNota
        sql = sql & vbNewLine & " and "
        sql = sql & vbNewLine & " NotaDettaglio.Prezzounitario>0 "


        ApriTabT()
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        rrcd1.Open("Fattura" & NomePc, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' A SUM with no GROUP BY yields a single row, so the loop normally adds one invoice row.
        If rrcd0.EOF = False Then

            Importo = rrcd2!idnota
            D_Numerico = 1
            Do While rrcd0.EOF = False
                Stringa = rrcd0.RecordCount
                With rrcd1
                    .AddNew()
                    .Fields("SezIva").Value = rrcd2!SezIva
                    .Fields("idContatto").Value = rrcd2!idContatto
                    ' The company name is looked up from the contact id that was just stored in
                    ' the new row.
                    .Fields("nomesocietà").Value = F_RagioneSociale(.Fields("idContatto").Value)
                    .Fields("Indirizzo").Value = rrcd2!Indirizzo
                    .Fields("città").Value = rrcd2!città
                    .Fields("statooprovincia").Value = rrcd2!statooprovincia
                    .Fields("cap").Value = rrcd2!cap
                    .Fields("IdStato").Value = rrcd2!IdStato
                    ' Only the current description row is used; rrcd3 is never advanced, so a
                    ' second description row is not copied.
                    If rrcd3.EOF = False Then
                        .Fields("descrizione").Value = rrcd3!descrizione
                    End If

                    .Fields("numerotransazione").Value = rrcd2!numerotransazione
                    .Fields("dataTransazione").Value = rrcd2!dataTransazione
                    .Fields("tipoiva").Value = rrcd2!tipoiva

                    ' Several column names end in NomePc, matching the per-computer table name.
                    .Fields("NumeroFattura" & NomePc).Value = NumeroFatt

                    .Fields("DataFattura" & NomePc).Value = rrcd2!DataNota
                    .Fields("TraIva").Value = rrcd2!TraIva
                    .Fields("TassoCambio").Value = 1
                    .Fields("IDPagamento").Value = rrcd2!IDPagamento
                    .Fields("IdBanca").Value = rrcd2!IdBanca
                    .Fields("ImportoFattura" & NomePc).Value = ImportoNota
                    .Fields("ImportoIva").Value = ImportoIva
                    ' From here until the handler is set back to DANI, errors are ignored and the
                    ' field that raised one is left unset.
                    On Error Resume Next
                    .Fields("PrezzoUnitario").Value = rrcd0!importo 'attenzione

                    .Fields("tipo").Value = rrcd0!tipo
                    .Fields("Sigla").Value = rrcd0!Sigla
                    .Fields("destraiva").Value = rrcd0!destraiva


                    .Update()
                End With
                rrcd0.MoveNext()
            Loop

            rrcd0.Close()

            rrcd1.Close()

            rrcd3.Close()
        End If

        Bp = 0
        Sp = 0

        sql = "Select "
        sql = sql & vbNewLine & " ClientiIncassi.DataPagamento, "
        sql = sql & vbNewLine & " ClientiIncassi.ImportoPagamento, "
        sql = sql & vbNewLine & " ClientiIncassi.RataNr, "
        sql = sql & vbNewLine & " ClientiIncassi.IDPagamento "
        sql = sql & vbNewLine & " FROM "
        sql = sql & vbNewLine & " ClientiCrediti"
        sql = sql & vbNewLine & " Left JOIN"
        sql = sql & vbNewLine & " ClientiIncassi "
        sql = sql & vbNewLine & " ON ClientiIncassi.IdDebito = ClientiCrediti.IdDebito "


        i = Int(Right(NumeroNota, 6) / 10)
        '''''14/09/2013


        sql = sql & vbNewLine & " where "
        ' Single quotes are doubled so the invoice number stays inside the SQL string literal.
        sql = sql & vbNewLine & " ClientiCrediti.NumeroFattura like '" & Replace(NumeroFatt, "'", "''") & "'"
        sql = sql & vbNewLine & " and "
        sql = sql & vbNewLine & " ClientiCrediti.DataEmissione= " & StringaData(DataNota)


        sql = sql & vbNewLine & " order  by"
        sql = sql & vbNewLine & " ClientiIncassi.DataPagamento, "
        sql = sql & vbNewLine & " ClientiIncassi.ImportoPagamento, "
        sql = sql & vbNewLine & " ClientiIncassi.RataNr, "
        sql = sql & vbNewLine & " ClientiIncassi.IDPagamento "

        rrcd2.Close()
        ' The LEFT JOIN returns a row for a credit even when it has no payments, with
        ' ImportoPagamento null.
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        rrcd2.Open("ScadenzeFattura" & NomePc, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        Stringa = ""
        Do While rrcd0.EOF = False


            ' Rows with a null amount, such as those from a credit with no payments, get no
            ' due-date row and add nothing to the summary.
            If IsNt(rrcd0!ImportoPagamento) = True Then
            Else
                With rrcd2
                    .AddNew()
                    .Fields("DataScadenza").Value = rrcd0!DataPagamento
                    .Fields("importo").Value = rrcd0!ImportoPagamento
                    .Fields("IDPagamento").Value = rrcd0!IDPagamento
                    .Fields("RataNr").Value = rrcd0!RataNr

                    ' Each instalment appends " Al ", its date, " € " and the amount, which
                    ' FormatNumber with two decimals renders as 1500.50 for 1500.5, using the
                    ' locale's separators.
                    Stringa = Stringa & " Al " & rrcd0!DataPagamento & " € " & FormatNumber(rrcd0!ImportoPagamento, 2)

                    .Update()

                End With
            End If
            ' C_Pagamento ends up holding the IDPagamento of the last row read, including rows
            ' skipped above.
            C_Pagamento = rrcd0!IDPagamento


            rrcd0.MoveNext()
        Loop
        'si mette lo scadenziario in fattura

        sql = "update fattura set Scadenze = '" & Replace(Stringa, "'", "''") & "'"

        On Error GoTo DANI

        Close_rrcd()
        Exit Sub
DANI:
        MsgBox(Err.Description)
        ' Resume Next continues at the statement after the one that failed.
        Resume Next


    End Sub
End Module
