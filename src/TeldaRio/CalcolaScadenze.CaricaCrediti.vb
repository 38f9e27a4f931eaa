' Rebuilds the customer payment schedule from Partitadoppia in one pass. Positive EuroDepositi
' movements of contacts whose idtipoanagrafica is 1, 6, 8, 12 or 13 become ClientiCrediti rows.
' Each new credit gets a first ClientiIncassi instalment, which is then split when its terms ask
' for several. Positive EuroPrelievi movements become ClientiRateIncassi receipts that are matched
' against open instalments. The order matters: credits and their terms come first, orphans are
' deleted before new instalments are added, and receipts are applied only after every instalment
' exists. All work goes through the module-level cn, sql, rrcd0 and rrcd1.
Partial Module CalcolaScadenze


    Sub CaricaCreditiScad(ByVal C_Fornitore As Double)
        ' Any failing statement resumes at the next one, so a query that fails still lets every
        ' later step run on whatever the tables then hold.
        On Error GoTo PrimoErrore
        sql = "INSERT INTO ClientiCrediti"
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
        sql = sql & vbCrLf & "            ,riba"
        sql = sql & vbCrLf & "            ,Presentata"
        sql = sql & vbCrLf & "            ,Bloccata)"

        sql = sql & vbCrLf & " "
        sql = sql & vbCrLf & "      SELECT"
        sql = sql & vbCrLf & "            IdContatto"
        sql = sql & vbCrLf & "            ,DataTransazione"
        sql = sql & vbCrLf & "            ,EuroDepositi"
        ' The description is cut to its first 50 characters before it is stored.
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
        sql = sql & vbCrLf & "            From Partitadoppia"
        ' The match on contact plus transaction keeps a rerun from inserting the same movement
        ' twice; only movements not yet copied are added.
        sql = sql & vbCrLf & "            Where Not Exists(Select IDTransazione from"
        sql = sql & vbCrLf & "            ClientiCrediti where IDFornitore =partitadoppia.IdContatto"
        sql = sql & vbCrLf & "            AND IDTransazione = partitadoppia.Idtransazione)"
        sql = sql & vbCrLf & " AND Exists (Select IdContatto from contatti where idcontatto = partitadoppia.idcontatto"
        sql = sql & vbCrLf & " AND  ("
        sql = sql & vbCrLf & "   idtipoanagrafica = 1 "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 8   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 6   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 12   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 13   "
        sql = sql & vbCrLf & "  )"
        sql = sql & vbCrLf & " )"
        sql = sql & vbCrLf & " AND EuroDepositi > 0"
        ' A movement is skipped when ScadenziarioChiuso holds the same transaction number for the
        ' same sede and contact.
        sql = sql & vbCrLf & " and not exists (select numerotransazione from ScadenziarioChiuso"
        sql = sql & vbCrLf & " where numerotransazione = Partitadoppia.numerotransazione and idsede = Partitadoppia.idsede and idcontatto=Partitadoppia.idcontatto)"
        ' When IsNt(C_Fornitore) is false, the insert is limited to that one contact; otherwise
        ' every qualifying contact is loaded.
        If Not IsNt(C_Fornitore) Then
            sql = sql & vbCrLf & " AND Partitadoppia.idcontatto =" & C_Fornitore
        End If
        ' Only movements dated after the date returned by F_DataBilancio are taken, formatted into
        ' the SQL by StringaData.
        sql = sql & vbCrLf & " AND DataTransazione > " & StringaData(F_DataBilancio())
        SalvaInTxtComando(sql)
        cn.Execute(sql)

        ' Credits whose IdPagamento is not above zero take the contact's payment condition. A NULL
        ' IdPagamento does not satisfy NOT (x > 0) in SQL, so only zero or negative values are
        ' replaced. This update and the ones below it are not narrowed by C_Fornitore.
        sql = "Update ClientiCrediti  Set IdPagamento = (Select IdPagamento from   Contatti  "
        sql = sql & vbCrLf & "where Contatti.idcontatto = ClientiCrediti.IdFornitore )"
        sql = sql & vbCrLf & "where not ClientiCrediti.IdPagamento >0"
        cn.Execute(sql)
        ' Riba is only ever set to 1 here, for credits whose payment condition has IdTipoRimessa
        ' 2; no row is reset to 0.
        sql = "Update ClientiCrediti  Set Riba = 1" & _
                " where exists (Select IdTiporimessa from   CondizioniPagamento  "
        sql = sql & vbCrLf & "where CondizioniPagamento.IDPagamento = ClientiCrediti.IdPagamento And CondizioniPagamento.IdTipoRimessa = 2)"
        cn.Execute(sql)
        ' The same Riba marking is applied to existing instalments, so rows created before a
        ' condition changed to IdTipoRimessa 2 are brought in line.
        sql = "Update ClientiIncassi Set Riba = 1" & _
                " where exists (Select IdTiporimessa from   CondizioniPagamento  "
        sql = sql & vbCrLf & "where CondizioniPagamento.IDPagamento = ClientiIncassi.IdPagamento And CondizioniPagamento.IdTipoRimessa = 2)"
        cn.Execute(sql)

        ' Credits, instalments and receipts whose source transaction no longer exists in
        ' Partitadoppia for that contact are removed, for all contacts.
        sql = "Delete From ClientiCrediti"
        sql = sql & vbCrLf & "            Where Not Exists(Select IDTransazione from"
        sql = sql & vbCrLf & "            partitadoppia  where IdContatto =ClientiCrediti.IDFornitore "
        sql = sql & vbCrLf & "            AND IDTransazione = ClientiCrediti.Idtransazione)"
        cn.Execute(sql)
        sql = "Delete From ClientiIncassi"
        sql = sql & vbCrLf & "            Where Not Exists(Select IDTransazione from"
        sql = sql & vbCrLf & "            partitadoppia  where IdContatto =ClientiIncassi.IDFornitore "
        sql = sql & vbCrLf & "            AND IDTransazione = ClientiIncassi.Idtransazione)"
        cn.Execute(sql)

        ' This runs after the credit delete above, so instalments left without a credit are
        ' cleared before new instalments are built.
        sql = "Delete From ClientiIncassi"
        sql = sql & vbCrLf & "            Where Not Exists(Select IdDebito from"
        sql = sql & vbCrLf & "            ClientiCrediti  where IdDebito =ClientiIncassi.IdDebito )"
        cn.Execute(sql)

        sql = "Delete From ClientiRateIncassi"
        sql = sql & vbCrLf & "            Where Not Exists(Select IDTransazione from"
        sql = sql & vbCrLf & "            partitadoppia  where IdContatto =ClientiRateIncassi.IDFornitore "
        sql = sql & vbCrLf & "            AND IDTransazione = ClientiRateIncassi.Idtransazione)"
        cn.Execute(sql)


        ' Every credit that has no instalment yet gets exactly one row: RataNr 1, the full
        ' ImportoDebito, and NRrate taken from its payment condition.
        sql = "INSERT INTO ClientiIncassi"
        sql = sql & vbCrLf & "            (IdDebito"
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
        sql = sql & vbCrLf & "            ,Riba"
        sql = sql & vbCrLf & "            ,Bloccata"
        sql = sql & vbCrLf & "            ,Presentata"
        sql = sql & vbCrLf & "            ,numerofattura"
        sql = sql & vbCrLf & "            ,Seleziona)"
        sql = sql & vbCrLf & " SELECT"
        sql = sql & vbCrLf & "               CC.IdDebito"
        sql = sql & vbCrLf & "              , CC.IDFornitore"
        sql = sql & vbCrLf & "              , CP.NRrate"
        sql = sql & vbCrLf & "              ,1"
        sql = sql & vbCrLf & "              , CC.DataEmissione "
        ' The first due date is the emission date plus Scadenza1, or the emission date itself when
        ' the condition has no Scadenza1 or no matching CondizioniPagamento row.
        sql = sql & vbCrLf & "              , CASE WHEN CP.Scadenza1 IS NULL THEN CC.DataEmissione ELSE CC.DataEmissione + CP.Scadenza1 END AS DataScadenza"
        sql = sql & vbCrLf & "              , CC.ImportoDebito"
        sql = sql & vbCrLf & "              , CC.IdPagamento"
        sql = sql & vbCrLf & "              , CC.IDBanca"
        sql = sql & vbCrLf & "              ,0"
        sql = sql & vbCrLf & "              ,0"
        sql = sql & vbCrLf & "              ,CC.idTransazione"
        sql = sql & vbCrLf & "              , CC.idsede"
        sql = sql & vbCrLf & "              , CC.riba"
        sql = sql & vbCrLf & "              ,0"
        sql = sql & vbCrLf & "              ,0"
        sql = sql & vbCrLf & "              , CC.numerofattura"
        sql = sql & vbCrLf & "              ,0"
        sql = sql & vbCrLf & " FROM         ClientiCrediti AS CC LEFT JOIN"
        sql = sql & vbCrLf & "                       CondizioniPagamento AS CP ON CC.IdPagamento = CP.IDPagamento"
        sql = sql & vbCrLf & "            Where Not Exists(Select IdDebito from"
        sql = sql & vbCrLf & "            ClientiIncassi  where IDFornitore =CC.IDFornitore "
        sql = sql & vbCrLf & "            AND IdDebito = CC.IdDebito)"
        ' The filter is appended after the NOT EXISTS clause, so with a contact given only that
        ' contact's credits get instalments.
        If Not IsNt(C_Fornitore) Then
            sql = sql & vbCrLf & " AND CC.IDFornitore =" & C_Fornitore
        End If
        cn.Execute(sql)
        ' The LEFT JOIN leaves NRrate NULL when a credit has no matching payment condition;
        ' setting it to 1 marks such rows as single-instalment so the split query skips them.
        sql = "UPDATE ClientiIncassi"
        sql = sql & vbCrLf & " SET NRrate = 1 where NRrate is null"
        cn.Execute(sql)

        ' These module-level table names are set here, before CalcolaData_scadenza is first called
        ' in the split loop.
        NomeTabella = "clienticrediti"
        NomeTabellaPagamento = "ClientiIncassi"
        TabRate = "ClientiRateIncassi"

        ' Only rows with more than one instalment need splitting, and only while their credit has
        ' no instalment 2: a credit split by an earlier run is left as it is.
        sql = "Select * from ClientiIncassi where NrRate > 1"
        sql = sql & vbCrLf & " AND NOT EXISTS (SELECT ID FROM ClientiIncassi B WHERE B.IdDebito = ClientiIncassi.IdDebito AND B.RataNr > 1)"
        If Not IsNt(C_Fornitore) Then
            sql = sql & vbCrLf & " AND IDFornitore =" & C_Fornitore
        End If

        ' The keyset cursor with pessimistic locking lets each original row be rewritten in place
        ' as instalment 1.
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' The instalments added are written through a second recordset, so the walk reads only
        ' the rows that were there to split.
        Dim rsRate As New ADODB.Recordset
        rsRate.Open("Select * from ClientiIncassi where 1 = 0", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do While Not rrcd0.EOF
            ' C_Contatto is module-level and ends up holding the contact of the last row split.
            C_Contatto = rrcd0.Fields("idFornitore").Value
            Dim DataEmissione As Date = rrcd0.Fields("IdData").Value
            Dim CDebiti As Integer = rrcd0.Fields("idDebito").Value
            Dim IDPagamento As Integer = rrcd0.Fields("idpagamento").Value

            Dim RateNr As Integer
            RateNr = rrcd0.Fields("NrRate").Value
            Dim S As Integer
            S = rrcd0.Fields("RataNr").Value
            Dim DataPagamento As Date = rrcd0.Fields("DataPagamento").Value
            Dim ImportoPagamento As Double = rrcd0.Fields("ImportoPagamento").Value
            Dim IdBancaRata As Double = rrcd0.Fields("IDBanca").Value
            Dim Pagata As Boolean
            Pagata = rrcd0.Fields("Pagato").Value
            Dim ImportoPagato As Double
            ImportoPagato = rrcd0.Fields("ImportoPagato").Value
            Dim IdTransazioneRata As Double = rrcd0.Fields("idTransazione").Value
            Dim idsede As Integer = rrcd0.Fields("idsede").Value
            Dim numerofattura As String = rrcd0.Fields("numerofattura").Value
            Dim Bloccata As Boolean
            Bloccata = rrcd0.Fields("Bloccata").Value

            Dim Rib As Boolean = rrcd0.Fields("riba").Value
            Dim Presentata As Boolean = rrcd0.Fields("Presentata").Value

            ' Each instalment is the total divided by the count, rounded to cents. For example,
            ' 100 over 3 gives 33.33.
            Dim Pagamento As Double = Math.Round(ImportoPagamento / RateNr, 2)
            Dim Parziale As Double = Pagamento
            'Aggiorna il record
            rrcd0.Fields("NRrate").Value = RateNr
            rrcd0.Fields("RataNr").Value = 1
            rrcd0.Fields("IdData").Value = DataEmissione
            rrcd0.Fields("DataPagamento").Value = DataPagamento
            rrcd0.Fields("ImportoPagamento").Value = Pagamento
            rrcd0.Fields("ImportoPagato").Value = ImportoPagato


            ' Save any modifications to the current record.
            ' (This does nothing if there have been no changes.)
            rrcd0.Update()
            Dim Scadenza As Date
            ' Instalments 2 to RateNr get their due date from CalcolaData_scadenza with the
            ' instalment index. The last one takes whatever the earlier ones left, so the total is
            ' kept exactly. With 100 over 3, Parziale reaches 66.66 and instalment 3 is 33.34.
            For i = 2 To RateNr
                Scadenza = CalcolaData_scadenza(DataEmissione, IDPagamento, i)
                If i < RateNr Then
                    Parziale = Parziale + Pagamento
                Else
                    Pagamento = ImportoPagamento - Parziale
                End If
                ' Each new instalment copies the original row's contact, condition, bank, flags,
                ' invoice number, paid amount and IdDebito, so all of them stay tied to the same
                ' credit.
                rsRate.AddNew()
                rsRate.Fields("NRrate").Value = RateNr
                rsRate.Fields("RataNr").Value = i
                rsRate.Fields("IdData").Value = DataEmissione
                rsRate.Fields("DataPagamento").Value = Scadenza
                rsRate.Fields("ImportoPagamento").Value = Pagamento
                rsRate.Fields("ImportoPagato").Value = ImportoPagato

                rsRate.Fields("IdFornitore").Value = C_Contatto
                rsRate.Fields("IDPagamento").Value = IDPagamento
                rsRate.Fields("IDBanca").Value = IdBancaRata
                rsRate.Fields("Pagato").Value = Pagata
                rsRate.Fields("idTransazione").Value = IdTransazioneRata
                rsRate.Fields("idsede").Value = idsede
                rsRate.Fields("numerofattura").Value = numerofattura
                rsRate.Fields("Bloccata").Value = Bloccata
                rsRate.Fields("riba").Value = Rib
                rsRate.Fields("Presentata").Value = Presentata
                rsRate.Fields("IdDebito").Value = CDebiti

                ' Save any modifications to the current record.
                ' (This does nothing if there have been no changes.)
                rsRate.Update()
            Next i
            ' The count RateNr is read from the row, so a value of 1 or less would add no rows;
            ' the query only returns rows above 1.
            rrcd0.MoveNext()
        Loop
        rsRate.Close()
        rrcd0.Close()

        ' Unapplied receipts are loaded with IdDebito and IdRata 0, and the movement's IdConto is
        ' stored as IDBanca. The duplicate check matches on IdTransazione alone, not on the
        ' contact.
        sql = "INSERT INTO ClientiRateIncassi"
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
        sql = sql & vbCrLf & " , EuroPrelievi"
        sql = sql & vbCrLf & " , IdConto"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " Partitadoppia P"
        sql = sql & vbCrLf & " WHERE NOT Exists ("
        sql = sql & vbCrLf & "                     SELECT IdTransazione FROM ClientiRateIncassi B"
        sql = sql & vbCrLf & "                     WHERE IdTransazione = P.idTransazione)"
        sql = sql & vbCrLf & "            AND Exists (Select IdContatto from contatti where idcontatto = p.idcontatto"
        sql = sql & vbCrLf & "                      AND  ("
        sql = sql & vbCrLf & "                      idtipoanagrafica = 1 "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 8   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 6   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 12   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 13   "
        sql = sql & vbCrLf & "                      )"
        sql = sql & vbCrLf & "              )"
        sql = sql & vbCrLf & " AND EuroPrelievi > 0"
        ' As for credits, a contact given in C_Fornitore limits which receipts are loaded.
        If Not IsNt(C_Fornitore) Then
            sql = sql & vbCrLf & " AND P.idcontatto =" & C_Fornitore
        End If
        sql = sql & vbCrLf & " and not exists (select numerotransazione from ScadenziarioChiuso"
        sql = sql & vbCrLf & " where numerotransazione = p.numerotransazione and idsede = p.idsede and idcontatto=p.idcontatto)"
        sql = sql & vbCrLf & " AND DataTransazione > " & StringaData(F_DataBilancio())
        cn.Execute(sql)

        ' All unapplied receipts are read, including any left over from earlier runs. They are
        ' ordered by contact and payment date, so each customer's older receipts settle
        ' instalments first.
        sql = "SELECT     "
        sql = sql & vbCrLf & " ID"
        sql = sql & vbCrLf & " , IdRata"
        sql = sql & vbCrLf & " , IdDebito"
        sql = sql & vbCrLf & " , IdTransazione"
        sql = sql & vbCrLf & " , IdFornitore"
        sql = sql & vbCrLf & " , DataPagato"
        sql = sql & vbCrLf & " , ImportoPagato"
        sql = sql & vbCrLf & " , IDBanca"
        sql = sql & vbCrLf & " FROM  ClientiRateIncassi"
        sql = sql & vbCrLf & " WHERE    "
        sql = sql & vbCrLf & " IdDebito =0"
        If Not IsNt(C_Fornitore) Then
            sql = sql & vbCrLf & " And (IdFornitore =" & C_Fornitore & ")"
        End If
        sql = sql & vbCrLf & " ORDER BY IdFornitore, DataPagato"

        ' These hold the receipt's data in case part of it is left over and must be written as a
        ' new receipt.
        Dim ImportoPagatoTransazioni As Double, ImportoPagatoRate As Double
        Dim IDTransazione As Long, IDFornitore As Long
        Dim DataPagato As Date
        Dim IDBanca As Long

        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' What is left of a receipt is written through a second recordset, so the walk goes on to
        ' the receipts after it.
        rsRate.Open("Select * from ClientiRateIncassi where 1 = 0", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        Do While Not rrcd0.EOF
            ' ImportoPagatoTransazioni is the amount of this receipt still to place, reduced as
            ' each instalment absorbs part of it.
            ImportoPagatoTransazioni = rrcd0.Fields("ImportoPagato").Value
            sql = "Select "
            sql = sql & vbCrLf & " *"
            sql = sql & vbCrLf & " FROM  ClientiIncassi"
            sql = sql & vbCrLf & " WHERE    "
            ' Open instalments are those not flagged paid or not yet fully paid. They are
            ' re-queried for every receipt, so amounts placed by earlier receipts are seen.
            sql = sql & vbCrLf & " ((Pagato =0)"
            sql = sql & vbCrLf & " OR (ImportoPagamento>ImportoPagato))"
            ' Only the instalments of the receipt's own customer.
            sql = sql & vbCrLf & " And (IdFornitore =" & rrcd0.Fields("IdFornitore").Value & ")"
            ' Earliest due date first, so a receipt settles the oldest open instalment before
            ' later ones.
            sql = sql & vbCrLf & " ORDER BY IdFornitore, DataPagamento, IdData"

            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            Do While Not rrcd1.EOF
                'rata valore
                ImportoPagatoRate = rrcd1.Fields("ImportoPagamento").Value - rrcd1.Fields("ImportoPagato").Value
                Select Case ImportoPagatoRate
                    ' The remainder covers the whole receipt, for example 50 open against 30
                    ' received: 30 is added to ImportoPagato, the instalment is flagged paid, the
                    ' receipt is linked to it, and matching stops for this receipt.
                    Case Is >= ImportoPagatoTransazioni
                        rrcd1.Fields("Pagato").Value = True
                        rrcd1.Fields("ImportoPagato").Value = rrcd1.Fields("ImportoPagato").Value + ImportoPagatoTransazioni
                        rrcd1.Fields("DataPagato").Value = rrcd0.Fields("DataPagato").Value
                        rrcd1.Update()
                        rrcd0.Fields("IdDebito").Value = rrcd1.Fields("IdDebito").Value
                        rrcd0.Fields("IdRata").Value = rrcd1.Fields("Id").Value
                        rrcd0.Update()
                        Exit Do
                    ' The receipt exceeds the remainder, for example 50 open against 80 received:
                    ' the instalment is filled to its full amount, the receipt is linked to it,
                    ' and 30 moves on to the next instalment. A later instalment overwrites the
                    ' link, so the receipt stays linked to the last instalment it reached.
                    Case Else
                        rrcd1.Fields("Pagato").Value = True
                        rrcd1.Fields("ImportoPagato").Value = rrcd1.Fields("ImportoPagato").Value + ImportoPagatoRate
                        rrcd1.Fields("DataPagato").Value = rrcd0.Fields("DataPagato").Value
                        rrcd1.Update()
                        rrcd0.Fields("IdDebito").Value = rrcd1.Fields("IdDebito").Value
                        rrcd0.Fields("IdRata").Value = rrcd1.Fields("Id").Value
                        rrcd0.Update()
                        IDTransazione = rrcd0.Fields("IdTransazione").Value
                        IDFornitore = rrcd0.Fields("IdFornitore").Value
                        DataPagato = rrcd0.Fields("DataPagato").Value
                        Dim Parziale As Double
                        Parziale = ImportoPagatoTransazioni - ImportoPagatoRate
                        IDBanca = rrcd0.Fields("IDBanca").Value
                        ImportoPagatoTransazioni = ImportoPagatoTransazioni - ImportoPagatoRate
                        ' An exact fit leaves nothing to place, so the search for further
                        ' instalments stops.
                        If ImportoPagatoTransazioni = 0 Then Exit Do
                        rrcd1.MoveNext()
                        ' Past the last open instalment, the receipt keeps what it settled and the
                        ' rest becomes a receipt of its own, not yet applied.
                        If rrcd1.EOF = True Then
                            ' With 80 received and 50 placed, the original receipt drops to 50 and
                            ' a new 30 receipt with IdDebito 0 is written for the same
                            ' transaction, contact, date and bank.
                            rrcd0.Fields("ImportoPagato").Value = rrcd0.Fields("ImportoPagato").Value - ImportoPagatoTransazioni
                            rrcd0.Update()
                            rsRate.AddNew()
                            rsRate.Fields("IdDebito").Value = 0
                            rsRate.Fields("IdRata").Value = 0
                            rsRate.Fields("IdTransazione").Value = IDTransazione
                            rsRate.Fields("IdFornitore").Value = IDFornitore
                            rsRate.Fields("DataPagato").Value = DataPagato
                            rsRate.Fields("ImportoPagato").Value = ImportoPagatoTransazioni
                            rsRate.Fields("IDBanca").Value = IDBanca
                            rsRate.Update()
                            Exit Do
                        End If
                End Select
            Loop
            rrcd1.Close()
            rrcd0.MoveNext()
        Loop
        rsRate.Close()

        rrcd0.Close()
        ' Leaves before the error label so a normal run does not fall into the handler.
        Exit Sub

PrimoErrore:
        ' Execution goes back to the statement after the one that failed, so the procedure always
        ' carries on to its end.
        Resume Next
    End Sub
End Module
