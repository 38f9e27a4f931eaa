' Rebuilds the supplier payables schedule from the transaction table Partitadoppia, for all
' qualifying contacts or for a single one. Outgoing transactions become debts in FornitoriDebiti,
' and each debt gets a first instalment in FornitoriPagamenti. Debt and instalment rows that no
' longer match a transaction are deleted. Debts whose payment terms call for several instalments
' are then split. Incoming transactions are copied into FornitoriRatePagamenti and matched to the
' supplier's open instalments, oldest due date first. All steps share the module-level sql string,
' the cn connection and the rrcd0 and rrcd1 recordsets, and each step depends on the rows written
' by the steps before it.
Imports ADODB

Partial Module CalcolaScadenze
    ''' <summary>
    ''' C_Fornitore is only tested through IsNt: when IsNt gives False, its value is appended to
    ''' several queries to limit them to that contact, otherwise no contact filter is added. The
    ''' order matters: debts are inserted before their instalments, stale rows are deleted before
    ''' instalments are rebuilt, and instalments exist before payments are matched to them.
    ''' </summary>
    Public Sub CaricaDebitiScad(ByVal C_Fornitore As Double)
        ' A failing statement shows its message in a box, and Resume Next at the end continues
        ' with the following statement, so a failed step does not stop the later ones.
        On Error GoTo Errore

        'INZIO STORICO FORNITORI

        sql = "INSERT INTO FornitoriDebiti"
        sql = sql & vbCrLf & "            (IDFornitore"
        sql = sql & vbCrLf & "            ,DataEmissione"
        sql = sql & vbCrLf & "            ,ImportoDebito"
        sql = sql & vbCrLf & "            ,Descrizione"
        sql = sql & vbCrLf & "            ,IdPagamento"
        sql = sql & vbCrLf & "            ,IDBanca"
        sql = sql & vbCrLf & "            ,idTransazione"
        sql = sql & vbCrLf & "            ,idsede"
        sql = sql & vbCrLf & "            ,DataRegistrazione"
        sql = sql & vbCrLf & "            ,numerofattura"
        sql = sql & vbCrLf & "            ,Riba"
        sql = sql & vbCrLf & "            ,Presentata"
        sql = sql & vbCrLf & "            ,Bloccata"
        sql = sql & vbCrLf & "            ,idProgetto)"
        sql = sql & vbCrLf & "      SELECT"
        sql = sql & vbCrLf & "            IdContatto"
        sql = sql & vbCrLf & "            ,DataTransazione"
        sql = sql & vbCrLf & "            ,Europrelievi"
        sql = sql & vbCrLf & "            ,Left(Description, 50)"
        sql = sql & vbCrLf & "            ,IdPagamento"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,IdTransazione"
        sql = sql & vbCrLf & "            ,IdSede"
        sql = sql & vbCrLf & "            ,DataFattura"
        sql = sql & vbCrLf & "            ,NumeroFatturaAcquisto"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            From Partitadoppia"
        ' Skips a transaction already copied for the same contact and transaction id, so running
        ' the routine again does not duplicate debts.
        sql = sql & vbCrLf & "            Where Not Exists(Select IDTransazione from"
        sql = sql & vbCrLf & "                                Fornitoridebiti where IDFornitore =partitadoppia.IdContatto"
        sql = sql & vbCrLf & "                                AND IDTransazione = partitadoppia.Idtransazione)"
        ' Only contacts whose idtipoanagrafica is none of the five values listed are taken.
        sql = sql & vbCrLf & "            AND Exists (Select IdContatto from contatti where idcontatto = partitadoppia.idcontatto"
        sql = sql & vbCrLf & "                      AND NOT ("
        sql = sql & vbCrLf & "                      idtipoanagrafica = 1 "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 8   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 6   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 12   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 13   "
        sql = sql & vbCrLf & "                      )"
        sql = sql & vbCrLf & "              )"
        ' Only outgoing amounts make debts; incoming amounts are handled as payments further down.
        sql = sql & vbCrLf & " AND EuroPrelievi > 0"
        If IsNt(C_Fornitore) = False Then
            sql = sql & vbCrLf & " AND Partitadoppia.idcontatto =" & C_Fornitore
        End If
        ' Transactions listed in ScadenziarioChiuso for the same number, site and contact are left
        ' out. So are those dated on or before the date returned by F_DataBilancio.
        sql = sql & vbCrLf & " and not exists (select numerotransazione from ScadenziarioChiuso"
        sql = sql & vbCrLf & " where numerotransazione = Partitadoppia.numerotransazione and idsede = Partitadoppia.idsede and idcontatto=Partitadoppia.idcontatto)"
        sql = sql & vbCrLf & " AND DataTransazione > " & StringaData(F_DataBilancio())

        cn.Execute(sql)

        ' Debts whose IdPagamento is zero or negative take the terms of their supplier in
        ' Contatti. A null IdPagamento makes the SQL test unknown, so such rows are not updated.
        sql = "Update FornitoriDebiti  Set IdPagamento = (Select IdPagamento from   Contatti  "
        sql = sql & vbCrLf & "where Contatti.idcontatto = FornitoriDebiti.IdFornitore )"
        sql = sql & vbCrLf & "where not FornitoriDebiti.IdPagamento >0"

        cn.Execute(sql)

        ' Flags as Riba every debt, and then every instalment, whose payment terms have
        ' IdTipoRimessa 2. Neither statement sets the flag back to 0.
        sql = "Update FornitoriDebiti  Set Riba = 1 where exists (Select IdTiporimessa from   CondizioniPagamento  "
        sql = sql & vbCrLf & "where CondizioniPagamento.IDPagamento = FornitoriDebiti.IdPagamento And CondizioniPagamento.IdTipoRimessa = 2)"

        cn.Execute(sql)

        sql = "Update FornitoriPagamenti  Set Riba = 1 where exists (Select IdTiporimessa from   CondizioniPagamento  "
        sql = sql & vbCrLf & "where CondizioniPagamento.IDPagamento = FornitoriPagamenti.IdPagamento And CondizioniPagamento.IdTipoRimessa = 2)"

        cn.Execute(sql)

        'DEBITI DA CC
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

        ' Must follow the debt delete, so that instalments of debts just removed are dropped as
        ' well.
        sql = "Delete From FornitoriPagamenti"
        sql = sql & vbCrLf & "            Where Not Exists(Select IdDebito from"
        sql = sql & vbCrLf & "            FornitoriDebiti  where IdDebito =FornitoriPagamenti.IdDebito )"

        cn.Execute(sql)

        sql = "Delete From FornitoriRatePagamenti"
        sql = sql & vbCrLf & "            Where Not Exists(Select IDTransazione from"
        sql = sql & vbCrLf & "            partitadoppia  where IdContatto =FornitoriRatePagamenti.IDFornitore "
        sql = sql & vbCrLf & "            AND IDTransazione = FornitoriRatePagamenti.Idtransazione)"

        cn.Execute(sql)

        ' Creates a first instalment, carrying the whole amount, for each debt that has none yet.
        ' The LEFT JOIN keeps debts whose IdPagamento matches no terms; for these, NRrate is null
        ' and the due date is the issue date.
        sql = "INSERT INTO FornitoriPagamenti"

        sql = sql & vbCrLf & " (IdDebito"
        sql = sql & vbCrLf & "            ,IdFornitore"
        sql = sql & vbCrLf & "            ,NRrate"
        sql = sql & vbCrLf & "            ,RataNr"
        sql = sql & vbCrLf & "            ,IdData"
        sql = sql & vbCrLf & "            ,DataPagamento"
        sql = sql & vbCrLf & "            ,ImportoPagamento"
        sql = sql & vbCrLf & "            ,IDPagamento"
        sql = sql & vbCrLf & "            ,IDBanca"
        sql = sql & vbCrLf & "            ,Pagato"
        sql = sql & vbCrLf & "            ,ImportoPagato"
        sql = sql & vbCrLf & "            ,idTransazione"
        sql = sql & vbCrLf & "            ,idsede"
        sql = sql & vbCrLf & "            ,numerofattura"
        sql = sql & vbCrLf & "            ,Bloccata"
        sql = sql & vbCrLf & "            ,riba"
        sql = sql & vbCrLf & "            ,Presentata"
        sql = sql & vbCrLf & "            ,Seleziona)"
        sql = sql & vbCrLf & " SELECT"
        sql = sql & vbCrLf & "  CC.IdDebito"
        sql = sql & vbCrLf & "              , CC.IDFornitore"
        sql = sql & vbCrLf & "              , CP.NRrate"
        sql = sql & vbCrLf & "              ,1"
        sql = sql & vbCrLf & "              , CC.DataEmissione "
        ' With terms, the due date is the issue date moved forward by Scadenza1 days; a debt with
        ' Scadenza1 = 30 falls due 30 days after issue.
        sql = sql & vbCrLf & "              , CASE WHEN CP.Scadenza1 IS NULL THEN CC.DataEmissione ELSE CC.DataEmissione + CP.Scadenza1 END AS DataScadenza"
        sql = sql & vbCrLf & "              , CC.ImportoDebito"
        sql = sql & vbCrLf & "              , CC.IdPagamento"
        sql = sql & vbCrLf & "              , CC.IDBanca"
        sql = sql & vbCrLf & "              ,0"
        sql = sql & vbCrLf & "              ,0"
        sql = sql & vbCrLf & "              ,CC.idTransazione"
        sql = sql & vbCrLf & "              , CC.idsede"
        sql = sql & vbCrLf & "              , CC.numerofattura"
        sql = sql & vbCrLf & "              ,0"
        sql = sql & vbCrLf & "              , CC.Riba"
        sql = sql & vbCrLf & "              ,0"
        sql = sql & vbCrLf & "              ,0"
        sql = sql & vbCrLf & " FROM         FornitoriDebiti  AS CC LEFT JOIN"
        sql = sql & vbCrLf & "                       CondizioniPagamento AS CP ON CC.IdPagamento = CP.IDPagamento"
        sql = sql & vbCrLf & "            Where Not Exists(Select IdDebito from"
        sql = sql & vbCrLf & "            FornitoriPagamenti  where IDFornitore =CC.IDFornitore "
        sql = sql & vbCrLf & "            AND IdDebito = CC.IdDebito)"

        ' Only this insert is narrowed to the one supplier. The NRrate update below applies to all
        ' rows.
        If IsNt(C_Fornitore) = False Then
            sql = sql & vbCrLf & " AND CC.IDFornitore =" & C_Fornitore
        End If

        cn.Execute(sql)

        sql = "UPDATE FornitoriPagamenti"
        ' Instalments whose terms were missing get a count of 1, so the split step treats them as
        ' single.
        sql = sql & vbCrLf & " SET NRrate = 1 where NRrate is null"

        cn.Execute(sql)

        NomeTabella = "fornitoridebiti"
        NomeTabellaPagamento = "fornitoriPagamenti"
        TabRate = "FornitoriRatePagamenti"


        'FINE STORICO FORNITORI

        sql = "Select * from fornitoripagamenti where "
        ' Only rows whose terms call for more than one instalment are split, and only while their
        ' debt has no instalment 2: a debt split by an earlier run is left as it is. Single-
        ' instalment rows are already complete from the insert above.
        sql = sql & vbCrLf & " NrRate > 1  "
        sql = sql & vbCrLf & " AND NOT EXISTS (SELECT ID FROM fornitoripagamenti B WHERE B.IdDebito = fornitoripagamenti.IdDebito AND B.RataNr > 1)"
        If IsNt(C_Fornitore) = False Then
            sql = sql & vbCrLf & " AND"
            sql = sql & vbCrLf & " IDFornitore =" & C_Fornitore
        End If

        ' Uses the shared rrcd0 recordset; it is closed after the loop and opened again as rs2 for
        ' the payment step.
        Dim rs As Recordset = rrcd0
        ' The recordset must be updatable because rows are edited through it.
        rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' The instalments added are written through a second recordset, so the walk above reads
        ' only the rows that were there to split.
        Dim rsRate As New Recordset
        rsRate.Open("Select * from fornitoripagamenti where 1 = 0", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' Each selected row is the first instalment of a debt, holding the debt's full amount and
        ' its instalment count.
        While Not rs.EOF
            C_Contatto = rs.Fields("idFornitore").Value
            Dim DataPagamentoIniziale As Date = rs.Fields("IdData").Value
            Dim IdDebito As Integer = rs.Fields("idDebito").Value
            Dim IDPagamento As Integer = rs.Fields("idpagamento").Value
            Dim NumeroRate As Integer = rs.Fields("NrRate").Value
            Dim TotRate As Integer = rs.Fields("RataNr").Value
            Dim DataPagamento As Date = rs.Fields("DataPagamento").Value
            Dim ImportoPagamento As Double = rs.Fields("ImportoPagamento").Value
            Dim IDBanca As Double = rs.Fields("IDBanca").Value
            Dim Pagato As Boolean = rs.Fields("Pagato").Value
            Dim ImportoPagato As Double = rs.Fields("ImportoPagato").Value
            Dim idTransazione As Double = rs.Fields("idTransazione").Value
            Dim idsede As Integer = rs.Fields("idsede").Value
            Dim numerofattura As String = rs.Fields("numerofattura").Value
            Dim Bloccata As Boolean = rs.Fields("Bloccata").Value
            Dim riba As Boolean = rs.Fields("riba").Value
            Dim Presentata As Boolean = rs.Fields("Presentata").Value
            Dim num As Double
            ' Each instalment gets the amount divided by the count, rounded to cents, and the last
            ' one takes what is left, so the parts add up to the total. For 100.00 in 3
            ' instalments, instalments 1 and 2 are 33.33, Tot reaches 66.66, and instalment 3 is
            ' 100.00 - 66.66 = 33.34.
            num = Math.Round(ImportoPagamento / NumeroRate, 2)
            Dim Tot As Double = num
            ' The first instalment is rewritten in place with its share; its due date stays the
            ' one set when it was inserted.
            rs.Fields("NRrate").Value = NumeroRate
            rs.Fields("RataNr").Value = 1
            rs.Fields("IdData").Value = DataPagamentoIniziale
            rs.Fields("DataPagamento").Value = DataPagamento
            rs.Fields("ImportoPagamento").Value = num
            rs.Fields("ImportoPagato").Value = ImportoPagato
            rs.Update()
            ' Instalments 2 to NumeroRate are new rows copying the first one's debt, supplier,
            ' terms, bank and flags; only the number, due date and amount differ.
            For i = 2 To NumeroRate
                ' The due date of instalment i comes from CalcolaData_scadenza, given the original
                ' start date and the payment terms.
                Dim DataScad As Date = CalcolaData_scadenza(DataPagamentoIniziale, IDPagamento, i)
                ' Tot sums the amounts written so far, starting with the first instalment, so the
                ' last instalment can be computed as the remainder.
                If i < NumeroRate Then
                    Tot = Tot + num
                Else
                    num = ImportoPagamento - Tot
                End If
                rsRate.AddNew()
                rsRate.Fields("NRrate").Value = NumeroRate
                rsRate.Fields("RataNr").Value = i
                rsRate.Fields("IdData").Value = DataPagamentoIniziale
                rsRate.Fields("DataPagamento").Value = DataScad
                rsRate.Fields("ImportoPagamento").Value = num
                rsRate.Fields("ImportoPagato").Value = ImportoPagato
                rsRate.Fields("IdFornitore").Value = C_Contatto
                rsRate.Fields("IDPagamento").Value = IDPagamento
                rsRate.Fields("IDBanca").Value = IDBanca
                rsRate.Fields("Pagato").Value = Pagato
                rsRate.Fields("idTransazione").Value = idTransazione
                rsRate.Fields("idsede").Value = idsede
                rsRate.Fields("numerofattura").Value = numerofattura
                rsRate.Fields("Bloccata").Value = Bloccata
                rsRate.Fields("riba").Value = riba
                rsRate.Fields("Presentata").Value = Presentata
                rsRate.Fields("IdDebito").Value = IdDebito
                rsRate.Update()
            Next i
            rs.MoveNext()
        End While
        ' Both recordsets are closed here; rrcd0 is reopened below, and rsRate is reopened on
        ' another table.
        rsRate.Close()
        rs.Close()
        rs = Nothing

        ' Copies each incoming transaction into FornitoriRatePagamenti as a payment. IdRata and
        ' IdDebito start at 0, which marks the payment as not yet matched, and the account IdConto
        ' is stored as the bank.
        sql = "INSERT INTO FornitoriRatePagamenti"
        sql = sql & vbCrLf & "            (IdRata"
        sql = sql & vbCrLf & "            ,IdDebito"
        sql = sql & vbCrLf & "            ,IdTransazione"
        sql = sql & vbCrLf & "            ,IdFornitore"
        sql = sql & vbCrLf & "            ,DataPagato"
        sql = sql & vbCrLf & "            ,ImportoPagato"
        sql = sql & vbCrLf & "            ,IDBanca)"
        sql = sql & vbCrLf & " SELECT"
        sql = sql & vbCrLf & " 0"
        sql = sql & vbCrLf & " , 0"
        sql = sql & vbCrLf & " , IdTransazione"
        sql = sql & vbCrLf & " , IdContatto"
        sql = sql & vbCrLf & " , Datatransazione"
        sql = sql & vbCrLf & " , EuroDepositi"
        sql = sql & vbCrLf & " , IdConto"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " Partitadoppia P"
        sql = sql & vbCrLf & " WHERE NOT Exists ("
        sql = sql & vbCrLf & "                     SELECT IdTransazione FROM FornitoriRatePagamenti B"
        ' This check compares IdTransazione alone, whereas the debt insert also compares the
        ' contact.
        sql = sql & vbCrLf & "                     WHERE IdTransazione = P.idTransazione)"
        sql = sql & vbCrLf & "            AND Exists (Select IdContatto from contatti where idcontatto = p.idcontatto"
        ' The payments are read for the same contact types as the debts above (every type but the customers').
        sql = sql & vbCrLf & "                      AND  (idtipoanagrafica NOT IN (1, 6, 8, 12, 13)"
        sql = sql & vbCrLf & "                              OR idtipoanagrafica = 4"
        sql = sql & vbCrLf & "                              OR idtipoanagrafica = 5"
        sql = sql & vbCrLf & "                              OR idtipoanagrafica = 10"
        sql = sql & vbCrLf & "                              OR idtipoanagrafica = 19)"
        sql = sql & vbCrLf & "              )"

        ' Only incoming amounts count as payments; the ScadenziarioChiuso and date filters are the
        ' same as in the debt insert.
        sql = sql & vbCrLf & " AND EuroDepositi > 0"
        If IsNt(C_Fornitore) = False Then
            sql = sql & vbCrLf & " AND P.idcontatto =" & C_Fornitore
        End If
        sql = sql & vbCrLf & " and not exists (select numerotransazione from ScadenziarioChiuso"
        sql = sql & vbCrLf & " where numerotransazione = p.numerotransazione and idsede = p.idsede and idcontatto=p.idcontatto)"
        sql = sql & vbCrLf & " AND DataTransazione > " & StringaData(F_DataBilancio())
        cn.Execute(sql)

        ' Loads every payment with IdDebito 0, including remainders left by an earlier run. It is
        ' ordered by supplier and date, so earlier payments settle instalments first.
        sql = "SELECT     "
        sql = sql & vbCrLf & " ID"
        sql = sql & vbCrLf & " , IdRata"
        sql = sql & vbCrLf & " , IdDebito"
        sql = sql & vbCrLf & " , IdTransazione"
        sql = sql & vbCrLf & " , IdFornitore"
        sql = sql & vbCrLf & " , DataPagato"
        sql = sql & vbCrLf & " , ImportoPagato"
        sql = sql & vbCrLf & " , IDBanca"
        sql = sql & vbCrLf & " FROM  FornitoriRatePagamenti"
        sql = sql & vbCrLf & " WHERE    "
        sql = sql & vbCrLf & " IdDebito =0"
        If IsNt(C_Fornitore) = False Then
            sql = sql & vbCrLf & " And (IdFornitore =" & C_Fornitore & ")"
        End If
        sql = sql & vbCrLf & " ORDER BY IdFornitore, DataPagato"

        Dim rs2 As Recordset = rrcd0
        rs2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' What is left of a payment is written through a second recordset, so the walk goes on to
        ' the payments after it.
        rsRate.Open("Select * from FornitoriRatePagamenti where 1 = 0", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' Each payment is spread over its supplier's open instalments; ImportoPagatodas holds the
        ' part not yet applied.
        While Not rs2.EOF

            Dim ImportoPagatodas As Double = rs2.Fields("ImportoPagato").Value
            sql = "Select "
            sql = sql & vbCrLf & " *"
            sql = sql & vbCrLf & " FROM  FornitoriPagamenti"
            sql = sql & vbCrLf & " WHERE    "
            ' An instalment is open if it is not flagged as paid or is paid for less than its
            ' amount. The second test lets a partly paid instalment, which is already flagged,
            ' take later payments.
            sql = sql & vbCrLf & " ((Pagato =0)"
            sql = sql & vbCrLf & " OR (ImportoPagamento>ImportoPagato))"
            ' Only the instalments of the payment's own supplier.
            sql = sql & vbCrLf & " And (IdFornitore =" & rs2.Fields("IdFornitore").Value & ")"
            ' Ordered by due date and then by start date, so the oldest instalment is settled
            ' first.
            sql = sql & vbCrLf & " ORDER BY IdFornitore, DataPagamento, IdData"

            ' rrcd1 is opened once per payment and must be closed before the next open. Every way
            ' out of the inner loop reaches uscita, which closes it.
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            While Not rrcd1.EOF
                ' Differenza is what the instalment still lacks.
                Dim Differenza As Double = rrcd1.Fields("ImportoPagamento").Value - rrcd1.Fields("ImportoPagato").Value
                Select Case Differenza
                    ' When the instalment lacks at least the rest of the payment, the whole rest
                    ' goes to it and the payment is done. An instalment of 100 with 40 paid, given
                    ' a remaining payment of 50, ends with 90 paid.
                    Case Is >= ImportoPagatodas
                        rrcd1.Fields("Pagato").Value = True
                        rrcd1.Fields("ImportoPagato").Value = rrcd1.Fields("ImportoPagato").Value + ImportoPagatodas
                        rrcd1.Fields("DataPagato").Value = rs2.Fields("DataPagato").Value
                        rrcd1.Update()
                        ' The payment row records the debt and the Id of the last instalment it
                        ' settled.
                        rs2.Fields("IdDebito").Value = rrcd1.Fields("IdDebito").Value
                        rs2.Fields("IdRata").Value = rrcd1.Fields("Id").Value
                        rs2.Update()
                        Exit While
                    ' Otherwise the instalment is filled exactly, and the rest moves on to the
                    ' next open instalment. For 150 against two instalments of 100, the first gets
                    ' 100, 50 is left, and the second gets 50 under the case above.
                    Case Else
                        rrcd1.Fields("Pagato").Value = True
                        rrcd1.Fields("ImportoPagato").Value = rrcd1.Fields("ImportoPagato").Value + Differenza
                        rrcd1.Fields("DataPagato").Value = rs2.Fields("DataPagato").Value
                        rrcd1.Update()
                        rs2.Fields("IdDebito").Value = rrcd1.Fields("IdDebito").Value
                        rs2.Fields("IdRata").Value = rrcd1.Fields("Id").Value
                        rs2.Update()
                        Dim idTransazione As Long = rs2.Fields("IdTransazione").Value
                        Dim IdFornitore As Long = rs2.Fields("IdFornitore").Value
                        Dim DataPagato As Date = rs2.Fields("DataPagato").Value
                        Dim Resto As Double = ImportoPagatodas - Differenza
                        Dim IDbanca As Long = rs2.Fields("IDBanca").Value

                        ImportoPagatodas = ImportoPagatodas - Differenza

                        ' A payment used up exactly stops here, without touching a further
                        ' instalment.
                        If ImportoPagatodas = 0 Then
                            GoTo uscita
                        End If

                        rrcd1.MoveNext()
                        ' Past the last open instalment, the payment keeps what it settled and the
                        ' rest becomes a payment of its own, not yet matched.
                        If rrcd1.EOF = True Then
                            ' For 150 against a single open instalment of 100, the row keeps 100
                            ' and a new row of 50 is added. With IdDebito 0, that new row is
                            ' picked up by the payment query on the next run.
                            rs2.Fields("ImportoPagato").Value = rs2.Fields("ImportoPagato").Value - ImportoPagatodas
                            rs2.Update()
                            rsRate.AddNew()
                            rsRate.Fields("IdDebito").Value = 0
                            rsRate.Fields("IdRata").Value = 0
                            rsRate.Fields("IdTransazione").Value = idTransazione
                            rsRate.Fields("IdFornitore").Value = IdFornitore
                            rsRate.Fields("DataPagato").Value = DataPagato
                            rsRate.Fields("ImportoPagato").Value = ImportoPagatodas
                            rsRate.Fields("IDBanca").Value = IDbanca
                            rsRate.Update()
                            GoTo uscita

                        End If

                End Select

            End While
uscita:
            rrcd1.Close()
            rs2.MoveNext()
        End While
        ' Closing both recordsets lets rrcd0 be opened again by a later call.
        rsRate.Close()
        rs2.Close()
        rs2 = Nothing

        ' Keeps the normal path from running into the error handler.
        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next

    End Sub
End Module
