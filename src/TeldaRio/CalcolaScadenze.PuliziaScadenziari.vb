' Reconciles supplier and customer payment schedules with the double-entry table partitadoppia,
' through the shared ADO connection cn and the module-level sql string. PuliziaScadenziari sets
' Riba on rows whose payment condition has remittance type 2. It then deletes debt, payment and
' instalment rows whose contact and transaction pair is missing from partitadoppia, and payments
' whose debt is gone. AggiornaPagamentiFornitore walks rcTemp, opened by ApriPagamentiFornitore,
' and for each transaction clears its instalments and calls Registra_Pagamento.
Imports Microsoft.Office.Interop
Imports ADODB
Partial Module CalcolaScadenze


  Public Sub PuliziaScadenziari()
    ' Every query below runs with errors ignored, so a failing statement is skipped and the rest
    ' still run.
    On Error Resume Next

    ' Only sets Riba to 1 where a matching condition has IdTipoRimessa 2; other rows keep their
    ' current Riba value.
    sql = "Update FornitoriPagamenti " & _
          " Set Riba = 1 where exists (Select IdTiporimessa from " & _
          "  CondizioniPagamento  "
    sql = sql & vbCrLf & "where CondizioniPagamento.IDPagamento = FornitoriPagamenti.IdPagamento" & _
          " And CondizioniPagamento.IdTipoRimessa = 2)"
    cn.Execute(sql)

    sql = "Delete From  FornitoriDebiti"
    sql = sql & vbCrLf & "            Where Not Exists(Select IDTransazione from"
    sql = sql & vbCrLf & "            partitadoppia  where IdContatto =Fornitoridebiti.IDFornitore "
    sql = sql & vbCrLf & "            AND IDTransazione = Fornitoridebiti.Idtransazione)"
    cn.Execute(sql)

    sql = "Delete From  FornitoriPagamenti"
    sql = sql & vbCrLf & "            Where Not Exists(Select IDTransazione from"
    sql = sql & vbCrLf & "            partitadoppia  where IdContatto =FornitoriPagamenti.IDFornitore "
    sql = sql & vbCrLf & "            AND IDTransazione = FornitoriPagamenti.Idtransazione)"
    cn.Execute(sql)

    ' Runs after FornitoriDebiti was pruned, so it also removes payments whose debt was deleted
    ' just above; swapping the order would leave them.
    sql = "Delete From FornitoriPagamenti"
    sql = sql & vbCrLf & "            Where Not Exists(Select IdDebito from"
    sql = sql & vbCrLf & "            FornitoriDebiti  where IdDebito =FornitoriPagamenti.IdDebito )"
    cn.Execute(sql)

    sql = "Delete From FornitoriRatePagamenti"
    sql = sql & vbCrLf & "            Where Not Exists(Select IDTransazione from"
    sql = sql & vbCrLf & "            partitadoppia  where IdContatto =FornitoriRatePagamenti.IDFornitore "
    sql = sql & vbCrLf & "            AND IDTransazione = FornitoriRatePagamenti.Idtransazione)"
    cn.Execute(sql)

    'CLIENTI

    sql = "Update ClientiCrediti " & _
          " Set Riba = 1 where exists (Select IdTiporimessa from " & _
          "  CondizioniPagamento  "
    sql = sql & vbCrLf & "where CondizioniPagamento.IDPagamento = ClientiCrediti.IdPagamento" & _
          " And CondizioniPagamento.IdTipoRimessa = 2)"
    cn.Execute(sql)
    sql = "Update ClientiIncassi" & _
          " Set Riba = 1 where exists (Select IdTiporimessa from " & _
          "  CondizioniPagamento  "
    sql = sql & vbCrLf & "where CondizioniPagamento.IDPagamento = ClientiIncassi.IdPagamento" & _
          " And CondizioniPagamento.IdTipoRimessa = 2)"
    cn.Execute(sql)

    sql = "Delete From ClientiCrediti"
    sql = sql & vbCrLf & "            Where Not Exists(Select IDTransazione from"
    ' Customer rows are matched through their IDFornitore column against IdContatto, the same way
    ' as the supplier tables.
    sql = sql & vbCrLf & "            partitadoppia  where IdContatto =ClientiCrediti.IDFornitore "
    sql = sql & vbCrLf & "            AND IDTransazione = ClientiCrediti.Idtransazione)"
    cn.Execute(sql)

    sql = "Delete From ClientiIncassi"
    sql = sql & vbCrLf & "            Where Not Exists(Select IDTransazione from"
    sql = sql & vbCrLf & "            partitadoppia  where IdContatto =ClientiIncassi.IDFornitore "
    sql = sql & vbCrLf & "            AND IDTransazione = ClientiIncassi.Idtransazione)"
    cn.Execute(sql)

    ' Like the supplier case, this relies on ClientiCrediti having been pruned first.
    sql = "Delete From ClientiIncassi"
    sql = sql & vbCrLf & "            Where Not Exists(Select IdDebito from"
    sql = sql & vbCrLf & "            ClientiCrediti  where IdDebito =ClientiIncassi.IdDebito )"
    cn.Execute(sql)


    sql = "Delete From ClientiRateIncassi"
    sql = sql & vbCrLf & "            Where Not Exists(Select IDTransazione from"
    sql = sql & vbCrLf & "            partitadoppia  where IdContatto =ClientiRateIncassi.IDFornitore "
    sql = sql & vbCrLf & "            AND IDTransazione = ClientiRateIncassi.Idtransazione)"
    cn.Execute(sql)


  End Sub

  Public Sub AggiornaPagamentiFornitore(ByVal iii As Double, ByVal C_sede As Double, ByVal C_Fornitore As Double)


    ' Fills rcTemp with the rows to process; the loop below reads it until EOF.
    ApriPagamentiFornitore(iii, C_sede, C_Fornitore)


    With rcTemp
      Do Until .EOF
        ' Removes this transaction's existing instalments so that Registra_Pagamento does not add
        ' to stale rows.
        cn.Execute("delete from  FornitoriRatePagamenti " & _
                   " where idTransazione = " & .Fields("idtransazione").Value)

        ' Registra_Pagamento reads these module-level names, so they must be set before the call.
        NomeTabella = "fornitoridebiti"
        ' Withdrawals minus deposits, negated below: europrelievi 100 and eurodepositi 30 give 70,
        ' then -70.
        ImportoDebito = .Fields("europrelievi").Value - .Fields("eurodepositi").Value
        NomeTabellaPagamento = "fornitoriPagamenti"
        TabRate = "FornitoriRatePagamenti"
        ' Nulls become 0 before Registra_Pagamento runs; this is repeated on every row.
        cn.Execute("Update fornitoripagamenti set " & _
        "ImportoPagamento=0 " & _
        " where ImportoPagamento IS NULL ")

        cn.Execute("Update fornitoripagamenti set " & _
        "ImportoPagato=0 " & _
        " where ImportoPagato IS NULL ")

        cn.Execute("Update fornitoripagamenti set " & _
        "Bloccata=0 " & _
        " where Bloccata IS NULL ")
        ImportoDebito = ImportoDebito * -1

        NomeTabellaRate = "FornitoriPagamenti"
        Registra_Pagamento(False)

        .MoveNext()
      Loop
      ' Only the Close runs under the L0 handler; a failure there shows its message and continues.
      On Error GoTo L0
      .Close()
    End With

    ' The final normalisation ignores errors again.
    On Error Resume Next

    'PER I CLIENTI

    cn.Execute("update clientiincassi" & _
    " set importopagato = 0 where importopagato is null")
    cn.Execute("update clientiincassi" & _
    " set importopagamento = 0 where importopagamento is null")
    cn.Execute("Update ClientiIncassi" & _
    " set Bloccata=0 " & _
    " where Bloccata IS NULL")

    'PER I FORNITORI

    cn.Execute("update fornitoripagamenti" & _
    " set importopagato = 0 where importopagato is null")
    cn.Execute("update fornitoripagamenti" & _
    " set importopagamento = 0 where importopagamento is null")

    cn.Execute("Update fornitoripagamenti set " & _
    "Bloccata=0 " & _
    " where Bloccata IS NULL ")
    ' Keeps normal flow from falling into the L0 handler.
    Exit Sub
L0:
    MsgBox(Err.Description)
    Resume Next
  End Sub

End Module
