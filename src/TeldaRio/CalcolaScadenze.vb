' Rebuilds the due-date and payment schedules for clients and suppliers from the double-entry rows
' in partitadoppia. The Apri subs build a query and open it into the shared rcTemp recordset.
' AggiornaScadenziari and AggiornaIncassiCliente then walk that recordset, clear the transaction's
' installment rows, and send each row to Memorizza_scadenza or Registra_Pagamento according to the
' sign of its amount. The client and supplier sides are told apart by the same list of anagrafica
' types in F_TabellaDebito, F_TabellaPagamento and the two Apri queries. AggiornaScadCanc removes
' schedule rows whose transaction is no longer in partitadoppia.
Imports ADODB
Partial Module CalcolaScadenze


    Private Giorno As Double
    Private Giorno1 As Double
    Private Giorno2 As Double
    Private Giorno3 As Double
    Private mese1 As Double
    Private mese2 As Double
    Private mese3 As Double

    Private Id_Pagamento As Double
    ''' <summary>
    ''' Shared by every Apri sub and both update loops. Each Apri call opens it, and the caller must
    ''' close it before the next Apri call, because ADO raises an error when Open is called on a
    ''' recordset that is already open.
    ''' </summary>
    Public rcTemp As Recordset = New ADODB.Recordset
    Private rrcdContatto As Recordset = New ADODB.Recordset
    Private rrcdScadenza As Recordset = New ADODB.Recordset
    Private NumeroRate As Double
    ''' <summary>
    ''' Maps a contact to its due-date table. Anagrafica types 1, 6, 8, 9, 11, 12, 13, 17, 18 and 20
    ''' go to clienticrediti, as ApriClienti takes them. Every other type, and a missing contact,
    ''' keeps the default fornitoridebiti.
    ''' The empty Case lines fall through to that default.
    ''' </summary>
    Function F_TabellaDebito(ByRef C_Contatto) As String
        F_TabellaDebito = "fornitoridebiti"
        If IsNt(C_Contatto) Then Exit Function
        Select Case F_IdTipoAnagrafica(C_Contatto)
            Case 1
                F_TabellaDebito = "clienticrediti"
            Case 2
            Case 3
            Case 4
            Case 5
            Case 6
                F_TabellaDebito = "clienticrediti"
            Case 7
            Case 8
                F_TabellaDebito = "clienticrediti"
            Case 9
                F_TabellaDebito = "clienticrediti"
            Case 10
            Case 11
                F_TabellaDebito = "clienticrediti"
            Case 12
                F_TabellaDebito = "clienticrediti"
            Case 13
                F_TabellaDebito = "clienticrediti"
            Case 14
            Case 15
            Case 16
            Case 17
                F_TabellaDebito = "clienticrediti"
            Case 18
                F_TabellaDebito = "clienticrediti"
            Case 19
            Case 20
                F_TabellaDebito = "clienticrediti"
        End Select


    End Function
    ''' <summary>
    ''' Uses the same type list as F_TabellaDebito, but returns the payment table. Types 1, 6, 8, 9,
    ''' 11, 12, 13, 17, 18 and 20 give ClientiIncassi. Every other type, and a contact for which
    ''' IsNt is true, keeps fornitoripagamenti. The empty Case lines fall through to that default.
    ''' </summary>
    Function F_TabellaPagamento(ByRef C_Contatto As Double) As String
        F_TabellaPagamento = "fornitoripagamenti"
        If IsNt(C_Contatto) Then Exit Function
        Select Case F_IdTipoAnagrafica(C_Contatto)
            Case 1
                F_TabellaPagamento = "ClientiIncassi"
            Case 2
            Case 3
            Case 4
            Case 5
            Case 6
                F_TabellaPagamento = "ClientiIncassi"
            Case 7
            Case 8
                F_TabellaPagamento = "ClientiIncassi"
            Case 9
                F_TabellaPagamento = "ClientiIncassi"
            Case 10
            Case 11
                F_TabellaPagamento = "ClientiIncassi"
            Case 12
                F_TabellaPagamento = "ClientiIncassi"
            Case 13
                F_TabellaPagamento = "ClientiIncassi"
            Case 14
            Case 15
            Case 16
            Case 17
                F_TabellaPagamento = "ClientiIncassi"
            Case 18
                F_TabellaPagamento = "ClientiIncassi"
            Case 19
            Case 20
                F_TabellaPagamento = "ClientiIncassi"
        End Select


    End Function

    ''' <summary>
    ''' Runs under On Error Resume Next, so a failing statement is skipped and the rest still run.
    ''' The six deletes remove rows whose idtransazione no longer appears in partitadoppia. The two
    ''' updates then detach installment rows by setting idrata to 0 when their payment id no longer
    ''' exists.
    ''' </summary>
    Sub AggiornaScadCanc()
        On Error Resume Next
        sql = "delete from FornitoriDebiti  "
        sql = sql & vbCrLf & " where not exists (select idtransazione from partitadoppia P"
        sql = sql & vbCrLf & " where P.idtransazione = FornitoriDebiti.idtransazione"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)
        sql = "delete from Fornitoripagamenti  "
        sql = sql & vbCrLf & " where not exists (select idtransazione from partitadoppia P"
        sql = sql & vbCrLf & " where P.idtransazione = Fornitoripagamenti.idtransazione"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)
        sql = "delete from Fornitoriratepagamenti  "
        sql = sql & vbCrLf & " where not exists (select idtransazione from partitadoppia P"
        sql = sql & vbCrLf & " where P.idtransazione = Fornitoriratepagamenti.idtransazione"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)
        ' Runs after the delete on Fornitoripagamenti, so installments whose payment was just
        ' removed are detached as well. Run earlier, they would keep pointing to a missing id.
        sql = "update Fornitoriratepagamenti set idrata= 0  "
        sql = sql & vbCrLf & " where not exists (select id from Fornitoripagamenti P"
        sql = sql & vbCrLf & " where P.id = Fornitoriratepagamenti.idrata"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)

        sql = "delete from clienticrediti  "
        sql = sql & vbCrLf & " where not exists (select idtransazione from partitadoppia P"
        sql = sql & vbCrLf & " where P.idtransazione = clienticrediti.idtransazione"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)

        sql = "delete from clientiincassi  "
        sql = sql & vbCrLf & " where not exists (select idtransazione from partitadoppia P"
        sql = sql & vbCrLf & " where P.idtransazione = clientiincassi.idtransazione"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)

        sql = "delete from ClientiRateIncassi  "
        sql = sql & vbCrLf & " where not exists (select idtransazione from partitadoppia P"
        sql = sql & vbCrLf & " where P.idtransazione = ClientiRateIncassi.idtransazione"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)


        ' Runs after the clientiincassi delete for the same reason as the supplier update above.
        sql = "update ClientiRateIncassi set idrata= 0  "
        sql = sql & vbCrLf & " where not exists (select id from clientiincassi P"
        sql = sql & vbCrLf & " where P.id = ClientiRateIncassi.idrata"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)
    End Sub
    Private Sub ApriClienti(ByRef iii As Double, ByRef C_Sede As Double)


        sql = sql & vbCrLf & "        ) "

        ' Keeps only rows of transaction iii whose contact type is in the client list. A contact
        ' id with no Contatti row fails the exists test, so it appears in neither ApriClienti nor
        ' ApriFornitori. Rows already listed in ScadenziarioChiuso for the same transaction, site
        ' and contact are left out. For example, a type 6 contact is picked here, and a type 2
        ' contact is picked by ApriFornitori.
        sql = " SELECT     "
        sql = sql & vbCrLf & " partitadoppia.*"
        sql = sql & vbCrLf & " From partitadoppia"
        sql = sql & vbCrLf & " Where "
        sql = sql & vbCrLf & " (partitadoppia.idContatto > 0)"
        sql = sql & vbCrLf & " and partitadoppia.NumeroTransazione = " & iii
        sql = sql & vbCrLf & " and exists ("
        sql = sql & vbCrLf & " Select idcontatto from Contatti where contatti.idcontatto=partitadoppia.idcontatto"
        sql = sql & vbCrLf & "   and    (contatti.idtipoanagrafica= 1"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 6"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 8"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 9"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 11"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 12"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 13"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 17"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 18"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 20"
        sql = sql & vbCrLf & "        )) "
        sql = sql & vbCrLf & " and not exists (select numerotransazione from ScadenziarioChiuso"
        sql = sql & vbCrLf & " where numerotransazione = Partitadoppia.numerotransazione and idsede = partitadoppia.idsede and idcontatto= partitadoppia.idcontatto)"

        ' Opens a keyset, read-only cursor. The loops only read it and move through it, and they
        ' write through cn instead.
        rcTemp.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
    End Sub
    Private Sub ApriFornitori(ByRef iii As Double, ByRef C_Sede As Double)
        sql = " SELECT     "
        sql = sql & vbCrLf & " partitadoppia.*"
        sql = sql & vbCrLf & " From partitadoppia"
        sql = sql & vbCrLf & " Where "
        sql = sql & vbCrLf & " (partitadoppia.idContatto > 0)"
        sql = sql & vbCrLf & " and partitadoppia.NumeroTransazione = " & iii
        sql = sql & vbCrLf & " and exists ("
        sql = sql & vbCrLf & " Select idcontatto from Contatti where contatti.idcontatto=partitadoppia.idcontatto"
        ' The NOT makes this list the exact complement of the ApriClienti list, so every contact
        ' with a Contatti row falls into one of the two passes.
        sql = sql & vbCrLf & "   and NOT   (contatti.idtipoanagrafica= 1"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 6"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 8"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 9"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 11"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 12"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 13"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 17"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 18"
        sql = sql & vbCrLf & "        or  contatti.idtipoanagrafica= 20"
        sql = sql & vbCrLf & "        )) "
        sql = sql & vbCrLf & " and not exists (select numerotransazione from ScadenziarioChiuso"
        sql = sql & vbCrLf & " where numerotransazione = Partitadoppia.numerotransazione and idsede = partitadoppia.idsede and idcontatto= partitadoppia.idcontatto)"
        rcTemp.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
    End Sub
    ''' <summary>
    ''' Narrows the rows to one contact and to those with Europrelievi above zero. Unlike
    ''' ApriClienti and ApriFornitori, the ScadenziarioChiuso test here does not compare the site.
    ''' </summary>
    Private Sub ApriIncassiCliente(ByRef iii As Double, ByRef C_Sede As Double, ByVal C_Fornitore As Double)
        sql = " SELECT     "
        sql = sql & vbCrLf & " partitadoppia.*"
        sql = sql & vbCrLf & " From partitadoppia"
        sql = sql & vbCrLf & " Where "
        sql = sql & vbCrLf & " (partitadoppia.idContatto = " & C_Fornitore & ")"
        sql = sql & vbCrLf & " and partitadoppia.NumeroTransazione = " & iii
        sql = sql & vbCrLf & " and Europrelievi > 0"
        sql = sql & vbCrLf & " and not exists (select numerotransazione from ScadenziarioChiuso"
        sql = sql & vbCrLf & " where numerotransazione = Partitadoppia.numerotransazione  and idcontatto= partitadoppia.idcontatto)"
        rcTemp.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
    End Sub

    Private Sub ApriPagamentiFornitore(ByRef iii As Double, ByRef C_Sede As Double, ByVal C_Fornitore As Double)
        sql = " SELECT     "
        sql = sql & vbCrLf & " partitadoppia.*"
        sql = sql & vbCrLf & " From partitadoppia"
        sql = sql & vbCrLf & " Where "
        sql = sql & vbCrLf & " (partitadoppia.idContatto = " & C_Fornitore & ")"
        sql = sql & vbCrLf & " and partitadoppia.NumeroTransazione = " & iii
        ' Has the same shape as ApriIncassiCliente, but keeps rows with EuroDepositi above zero.
        sql = sql & vbCrLf & " and EuroDepositi > 0"
        sql = sql & vbCrLf & " and not exists (select numerotransazione from ScadenziarioChiuso"
        sql = sql & vbCrLf & " where numerotransazione = Partitadoppia.numerotransazione  and idcontatto= partitadoppia.idcontatto)"
        rcTemp.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
    End Sub
    Sub AggiornaScadenziari(ByRef iii As Object, ByRef C_Sede As Object, ByRef Fisso As Boolean)
        ' Both values must pass IsNt, otherwise nothing is queried or changed.
        If IsNt(iii) Then Exit Sub
        If IsNt(C_Sede) Then Exit Sub
        ' From here, an error shows its description in a message box and Resume Next carries on
        ' with the following statement, so the loops go on past a failing row.
        On Error GoTo Trappola
        ApriClienti(iii, C_Sede)
        With rcTemp
            Do Until .EOF
                ' Clears the transaction's existing installment rows before the row is processed
                ' again, so each run starts from an empty installment set for that transaction.
                cn.Execute("delete from  ClientiRateIncassi  where idTransazione = " & .Fields("idtransazione").Value)
                ' Client amounts are deposits minus withdrawals. 100 deposited and 0 withdrawn
                ' gives 100, which goes to Memorizza_scadenza. 0 deposited and 40 withdrawn gives
                ' -40, which the else branch turns into 40 and passes to Registra_Pagamento. A
                ' zero amount also takes the else branch and stays 0.
                ImportoDebito = .Fields("eurodepositi").Value - .Fields("europrelievi").Value
                ' The table names are assigned on every row because the supplier pass below writes
                ' other names into the same shared variables.
                NomeTabella = "clienticrediti"
                NomeTabellaPagamento = "ClientiIncassi"
                TabRate = "ClientiRateIncassi"
                If ImportoDebito > 0 Then
                    Memorizza_scadenza(True)
                    ' These updates cover the whole ClientiIncassi table, not only this
                    ' transaction, and turn NULL amounts and flags into 0.
                    cn.Execute("Update ClientiIncassi set ImportoPagamento=0  where ImportoPagamento IS NULL ")

                    cn.Execute("Update ClientiIncassi set ImportoPagato=0  where ImportoPagato IS NULL")
                    cn.Execute("Update ClientiIncassi set Bloccata=0  where Bloccata IS NULL ")

                Else
                    cn.Execute("Update ClientiIncassi set ImportoPagamento=0  where ImportoPagamento IS NULL ")

                    cn.Execute("Update ClientiIncassi set ImportoPagato=0  where ImportoPagato IS NULL  ")

                    cn.Execute("Update ClientiIncassi set Bloccata=0  where Bloccata IS NULL ")
                    ImportoDebito = ImportoDebito * (-1)

                    NomeTabellaRate = "ClientiIncassi"
                    Registra_Pagamento(True)
                End If

                .MoveNext()
            Loop
            ' Closed before ApriFornitori reopens the same recordset.
            .Close()
        End With

        ApriFornitori(iii, C_Sede)
        With rcTemp
            Do Until .EOF
                cn.Execute("delete from  FornitoriRatePagamenti  where idTransazione = " & .Fields("idtransazione").Value)
                NomeTabella = "fornitoridebiti"
                ' The sign is reversed for suppliers: withdrawals minus deposits. 500 withdrawn
                ' and 0 deposited gives a debt of 500 for Memorizza_scadenza. A net deposit goes
                ' to Registra_Pagamento as a positive amount.
                ImportoDebito = .Fields("europrelievi").Value - .Fields("eurodepositi").Value
                NomeTabellaPagamento = "fornitoriPagamenti"
                TabRate = "FornitoriRatePagamenti"
                If ImportoDebito > 0 Then
                    Memorizza_scadenza(True)

                    cn.Execute("Update fornitoripagamenti set ImportoPagamento=0  where ImportoPagamento IS NULL ")

                    cn.Execute("Update fornitoripagamenti set ImportoPagato=0  where ImportoPagato IS NULL ")

                    cn.Execute("Update fornitoripagamenti set Bloccata=0  where Bloccata IS NULL ")

                Else
                    cn.Execute("Update fornitoripagamenti set ImportoPagamento=0  where ImportoPagamento IS NULL ")

                    cn.Execute("Update fornitoripagamenti set ImportoPagato=0  where ImportoPagato IS NULL ")

                    cn.Execute("Update fornitoripagamenti set Bloccata=0  where Bloccata IS NULL ")

                    ImportoDebito = ImportoDebito * (-1)
                    NomeTabellaRate = "FornitoriPagamenti"
                    ' Passes False where the client pass passes True.
                    Registra_Pagamento(False)
                End If


                .MoveNext()
            Loop
            On Error GoTo Trappola
            .Close()
        End With

        ' The closing normalization runs with errors ignored. It turns NULL amounts and flags into
        ' 0 in both payment tables, whichever rows the loops processed.
        On Error Resume Next

        cn.Execute("update clientiincassi set importopagato = 0 where importopagato is null")
        cn.Execute("update clientiincassi set importopagamento = 0 where importopagamento is null")
        cn.Execute("Update ClientiIncassi set Bloccata=0  where Bloccata IS NULL")

        cn.Execute("update fornitoripagamenti set importopagato = 0 where importopagato is null")
        cn.Execute("update fornitoripagamenti set importopagamento = 0 where importopagamento is null")
        cn.Execute("Update fornitoripagamenti set Bloccata=0  where Bloccata IS NULL ")


        Exit Sub
Trappola:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Rebuilds the incoming payments of a single client contact for transaction iii. Every
    ''' selected row is treated as a payment: deposits minus withdrawals is negated and passed to
    ''' Registra_Pagamento(True). With 0 deposited and 250 withdrawn, that gives -250, recorded as
    ''' 250.
    ''' </summary>
    Sub AggiornaIncassiCliente(ByVal iii As Double, ByVal C_sede As Double, ByVal C_Fornitore As Double)
        ApriIncassiCliente(iii, C_sede, C_Fornitore)
        With rcTemp
            Do Until .EOF
                cn.Execute("delete from  ClientiRateIncassi  where idTransazione = " & .Fields("idtransazione").Value)
                ImportoDebito = .Fields("eurodepositi").Value - .Fields("europrelievi").Value
                NomeTabella = "clienticrediti"
                NomeTabellaPagamento = "ClientiIncassi"
                TabRate = "ClientiRateIncassi"
                cn.Execute("Update ClientiIncassi set ImportoPagamento=0  where ImportoPagamento IS NULL ")

                cn.Execute("Update ClientiIncassi set ImportoPagato=0  where ImportoPagato IS NULL  ")

                cn.Execute("Update ClientiIncassi set Bloccata=0  where Bloccata IS NULL ")
                ImportoDebito = ImportoDebito * (-1)

                NomeTabellaRate = "ClientiIncassi"
                Registra_Pagamento(True)

                .MoveNext()
            Loop
            ' The trap is enabled only at this point, so an error inside the loop above is not
            ' handled by Trappola and goes back to the caller.
            On Error GoTo Trappola
            .Close()
        End With

        ' Uses the same closing normalization as AggiornaScadenziari, including the supplier
        ' payment table.
        On Error Resume Next

        cn.Execute("update clientiincassi set importopagato = 0 where importopagato is null")
        cn.Execute("update clientiincassi set importopagamento = 0 where importopagamento is null")
        cn.Execute("Update ClientiIncassi set Bloccata=0  where Bloccata IS NULL")

        cn.Execute("update fornitoripagamenti set importopagato = 0 where importopagato is null")
        cn.Execute("update fornitoripagamenti set importopagamento = 0 where importopagamento is null")
        cn.Execute("Update fornitoripagamenti set Bloccata=0  where Bloccata IS NULL ")

        Exit Sub
Trappola:
        MsgBox(Err.Description)
        Resume Next
    End Sub


End Module
