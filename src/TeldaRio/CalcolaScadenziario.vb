''' <summary>
''' Builds a month-by-month cash schedule in ScadenzeMensili and prepares the source tables it
''' reads. Calcola_scadenze_mese empties ScadenzeMensili and walks every table named in
''' ElencoFilesScadenze. It folds each row's outstanding amount into one row per month and year. It
''' then seeds the first kept month with the summed Banca balances and chains each month's closing
''' availability into the next month's opening. Calcola_crediti and Calcola_Budget_Incassi regroup
''' ClientiIncassi and BudgetVenditeIncassi rows, by date and IdTipo, into ScadenzeIncassi or
''' PortafoglioCrediti, and F24_Calcola recomputes ImportoPagamento on unpaid F24Pagamenti rows. All
''' four share the module-level recordsets rrcd0 to rrcd3 and the TblInput and sql variables, and
''' each reopens them by name and ends with Close_rrcd.
''' </summary>
Module CalcolaScadenziario
    ''' <summary>
    ''' Has three phases. First it clears every fatto flag and deletes all of ScadenzeMensili. Then,
    ''' for each listed table, it adds ImportoPagamento minus ImportoPagato of every row into the
    ''' matching month row, creating that row at zero the first time. Last, it sums the bank
    ''' balances, drops the months before the fixed cutoff and recomputes DispIniziale and
    ''' DispFinale in chronological order.
    ''' </summary>
    Public Sub Calcola_scadenze_mese()
        Dim iRecordCount As Short
        Dim DataInizio As Date
        Dim anno As Double, mese As Double
        Dim fine_recordcount, rrc0_recordcount, rrc1_recordcount As Double 'recordcount
        ' Running total of all bank balances; it becomes the opening availability (DispIniziale)
        ' of the earliest month left after the cutoff deletes.
        Dim tot As Decimal
        Dim rrcd5 As ADODB.Recordset
        'visualizzare gli incassi e pagamenti per periodicit dei clienti e dei fornitori in base ai parametri del cliente e del fornitore
        rrcd5 = New ADODB.Recordset
        ' TblInput is shared module state; here it only names the list table, and it is
        ' overwritten later with each source table name.
        TblInput = "ElencoFilesScadenze"
        rrcd5.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        'rispristina il valore false nella tabella elenco scadenze se  true x poter far  ricambiare
        While rrcd5.EOF = False
            ' The main loop skips any entry whose fatto is True, so every flag is reset here.
            ' Without this, entries left True by an earlier run, or set by Calcola_crediti or
            ' Calcola_Budget_Incassi, would contribute nothing to the rebuilt schedule.
            rrcd5.Fields("fatto").Value = False
            rrcd5.Update()
            rrcd5.MoveNext()
        End While
        rrcd5.Close()
        rrcd5 = Nothing
        Close_rrcd()

        'quindi in base al codice fiscale aggiorna tutte le tabelle interessate alle scadenze del mese
        sql = "delete from scadenzemensili"
        ' The loop below adds into existing month rows rather than replacing them, so the table
        ' must start empty; otherwise a second run would double every amount.
        EseguiSqlComm(sql)

        'apri tabella elenco scadenze
        rrcd5 = New ADODB.Recordset
        rrcd5.Open("ElencoFilesScadenze", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        ' Any runtime error from here jumps to error_, which continues with the bank total. Once
        ' the On Error Resume Next inside the loop has run, it replaces this handler, and later
        ' errors in the loop fall through to the next statement instead.
        On Error GoTo error_
        ' MoveLast comes before RecordCount so the keyset cursor reports the
        ' full row count.
        rrcd5.MoveLast()
        iRecordCount = rrcd5.RecordCount
        ' An empty list leaves nothing to fold in, and control goes on to the bank total at
        ' error_. A MoveLast on an empty recordset would already have jumped there through the
        ' handler.
        If iRecordCount = 0 Then
        Else
            rrcd5.MoveFirst()
            'faccio un ciclo con tutte le tabelle elencate nella tabella elenco files
            While rrcd5.EOF = False
                ' The bank table is not a schedule source; its balances are summed separately at
                ' error_. The LCase makes the test match Banca in any letter case. The jump still
                ' passes through filemovenext, so the entry is marked fatto.
                If LCase(rrcd5.Fields("descrizione").Value) = "banca" Then GoTo filemovenext
                'se il file  gi aggiornato va al file successivo
                If rrcd5.Fields("fatto").Value = False Then
                Else
                    GoTo filemovenext
                End If
                ' The descrizione value is both the table to open and the key that the two Select
                ' Case blocks below use to choose the date column and the target column.
                TblInput = rrcd5.Fields("descrizione").Value

                'apre il file specifico da aggiornare
                sql = "scadenzemensili"
                ' rrcd0 now holds every row of the table named by this list entry; it is closed
                ' again after the row loop, before the next entry reopens it.
                rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                'ciclo ulteriore per la tabella con i pagamenti incassi

                On Error Resume Next
                rrcd0.MoveLast()

                On Error Resume Next
                rrcd1.MoveLast()

                ' MoveLast has moved the keyset cursor to the end, so RecordCount reports the full
                ' table size.
                rrc0_recordcount = rrcd0.RecordCount
                rrc1_recordcount = rrcd1.RecordCount

                If 0 = rrc0_recordcount Then
                Else
                    rrcd0.MoveFirst()

                    While rrcd0.EOF = False
                        ' Chooses which date places the row in a month. Most tables use
                        ' DataPagamento, while PortafoglioCrediti and the three Proventi tables
                        ' use iddata. A descrizione listed in no case leaves mese and anno at the
                        ' values of the previous row.
                        Select Case rrcd5.Fields("descrizione").Value
                            Case "AltriPagamenti"
                                mese = Month(rrcd0.Fields("DataPagamento").Value)
                                anno = Year(rrcd0.Fields("DataPagamento").Value)
                            Case "AltriDebitiPagamenti"
                                mese = Month(rrcd0.Fields("DataPagamento").Value)
                                anno = Year(rrcd0.Fields("DataPagamento").Value)
                            Case "BudgetPagamenti"
                                mese = Month(rrcd0.Fields("DataPagamento").Value)
                                anno = Year(rrcd0.Fields("DataPagamento").Value)
                            Case "F24Pagamenti"
                                mese = Month(rrcd0.Fields("DataPagamento").Value)
                                anno = Year(rrcd0.Fields("DataPagamento").Value)
                            Case "FornitoriAcquistiPagamenti"
                                mese = Month(rrcd0.Fields("DataPagamento").Value)
                                anno = Year(rrcd0.Fields("DataPagamento").Value)
                            Case "FornitoriPagamenti"
                                mese = Month(rrcd0.Fields("DataPagamento").Value)
                                anno = Year(rrcd0.Fields("DataPagamento").Value)
                            Case "PortafoglioSbf"
                                mese = Month(rrcd0.Fields("DataPagamento").Value)
                                anno = Year(rrcd0.Fields("DataPagamento").Value)
                            Case "PortafoglioCrediti"
                                mese = Month(rrcd0.Fields("iddata").Value)
                                anno = Year(rrcd0.Fields("iddata").Value)
                            Case "MutuiRate"
                                mese = Month(rrcd0.Fields("DataPagamento").Value)
                                anno = Year(rrcd0.Fields("DataPagamento").Value)
                            Case "ClientiIncassi"
                                mese = Month(rrcd0.Fields("DataPagamento").Value)
                                anno = Year(rrcd0.Fields("DataPagamento").Value)
                            Case "BudgetVenditeIncassi"
                                mese = Month(rrcd0.Fields("DataPagamento").Value)
                                anno = Year(rrcd0.Fields("DataPagamento").Value)
                            Case "ScadenzeIncassi"
                                mese = Month(rrcd0.Fields("DataPagamento").Value)
                                anno = Year(rrcd0.Fields("DataPagamento").Value)
                            Case "ProgettiDettaglioImmobilizziPagamenti"
                                ' For the last four cases, rows dated before F_DataEsercizio() go
                                ' to salta. That label only advances rrcd0, so these rows neither
                                ' open nor change a month row.
                                If CDate(rrcd0.Fields("DataPagamento").Value) < F_DataEsercizio() Then GoTo salta
                                mese = Month(rrcd0.Fields("DataPagamento").Value)
                                anno = Year(rrcd0.Fields("DataPagamento").Value)
                            Case "ProventiForfait"
                                If CDate(rrcd0.Fields("iddata").Value) < F_DataEsercizio() Then GoTo salta
                                mese = Month(rrcd0.Fields("iddata").Value)
                                anno = Year(rrcd0.Fields("iddata").Value)

                            Case "ProventiPartners"
                                If CDate(rrcd0.Fields("iddata").Value) < F_DataEsercizio() Then GoTo salta
                                mese = Month(rrcd0.Fields("iddata").Value)
                                anno = Year(rrcd0.Fields("iddata").Value)

                            Case "ProventiRicavi"
                                If CDate(rrcd0.Fields("iddata").Value) < F_DataEsercizio() Then GoTo salta
                                mese = Month(rrcd0.Fields("iddata").Value)
                                anno = Year(rrcd0.Fields("iddata").Value)

                        End Select
                        ' mese and anno come from Month and Year, so they are whole numbers and
                        ' concatenate without decimals; for example, a DataPagamento in March
                        ' gives "where mese = 3 and anno = " followed by that year.
                        sql = "select * from scadenzemensili where mese = " & mese & " and anno = " & anno
                        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                        ' EOF means this month has no row yet. A new row is started with every
                        ' listed amount column at zero, so the subtractions and the later
                        ' additions have a number to work on.
                        If rrcd1.EOF = True Then
                            rrcd1.AddNew()
                            rrcd1.Fields("Mese").Value = mese
                            rrcd1.Fields("Anno").Value = anno
                            rrcd1.Fields("PortafoglioSbf").Value = 0
                            rrcd1.Fields("PortafoglioCrediti").Value = 0
                            rrcd1.Fields("ClientiIncassi").Value = 0
                            rrcd1.Fields("FornitoriPagamenti").Value = 0
                            rrcd1.Fields("FornitoriAcquistiPagamenti").Value = 0 ' unificato solo con i pagamenti
                            rrcd1.Fields("F24Pagamenti").Value = 0
                            rrcd1.Fields("MutuiRate").Value = 0
                            rrcd1.Fields("AltriPagamenti").Value = 0
                            rrcd1.Fields("BudgetPagamenti").Value = 0
                            rrcd1.Fields("DispFinale").Value = 0
                            rrcd1.Fields("DispIniziale").Value = 0
                            ' First row for the month: the target column takes this row's due
                            ' amount, and any amount already paid is then subtracted. For example,
                            ' ImportoPagamento 1000 with ImportoPagato 400 stores 600. Several
                            ' sources share a column: AltriDebitiPagamenti goes into
                            ' AltriPagamenti, ProgettiDettaglioImmobilizziPagamenti into
                            ' FornitoriAcquistiPagamenti, and ProventiForfait, ProventiPartners
                            ' and ProventiRicavi into PortafoglioSbf, PortafoglioCrediti and
                            ' ClientiIncassi, using their importo field.
                            Select Case rrcd5.Fields("descrizione").Value
                                Case "AltriPagamenti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("AltriPagamenti").Value = rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("AltriPagamenti").Value = rrcd1.Fields("AltriPagamenti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "AltriDebitiPagamenti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("AltriPagamenti").Value = rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("AltriPagamenti").Value = rrcd1.Fields("AltriPagamenti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "BudgetPagamenti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("BudgetPagamenti").Value = rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("BudgetPagamenti").Value = rrcd1.Fields("BudgetPagamenti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "F24Pagamenti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("F24Pagamenti").Value = rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("F24Pagamenti").Value = rrcd1.Fields("F24Pagamenti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "FornitoriAcquistiPagamenti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("FornitoriAcquistiPagamenti").Value = rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("FornitoriAcquistiPagamenti").Value = rrcd1.Fields("FornitoriAcquistiPagamenti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "FornitoriPagamenti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("FornitoriPagamenti").Value = rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("FornitoriPagamenti").Value = rrcd1.Fields("FornitoriPagamenti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "PortafoglioSbf"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("PortafoglioSbf").Value = rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("PortafoglioSbf").Value = rrcd1.Fields("PortafoglioSbf").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "PortafoglioCrediti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("PortafoglioCrediti").Value = rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("PortafoglioCrediti").Value = rrcd1.Fields("PortafoglioCrediti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "MutuiRate"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("MutuiRate").Value = rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("MutuiRate").Value = rrcd1.Fields("MutuiRate").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "ClientiIncassi"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("ClientiIncassi").Value = rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("ClientiIncassi").Value = rrcd1.Fields("ClientiIncassi").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "BudgetVenditeIncassi"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("BudgetVenditeIncassi").Value = rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("BudgetVenditeIncassi").Value = rrcd1.Fields("BudgetVenditeIncassi").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "ClientiIncassi"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("ClientiIncassi").Value = rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("ClientiIncassi").Value = rrcd1.Fields("ClientiIncassi").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "ProgettiDettaglioImmobilizziPagamenti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("FornitoriAcquistiPagamenti").Value = rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("FornitoriAcquistiPagamenti").Value = rrcd1.Fields("FornitoriAcquistiPagamenti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "ProventiForfait"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("PortafoglioSbf").Value = rrcd0.Fields("importo").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("PortafoglioSbf").Value = rrcd1.Fields("PortafoglioSbf").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "ProventiPartners"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("PortafoglioCrediti").Value = rrcd0.Fields("importo").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("PortafoglioCrediti").Value = rrcd1.Fields("PortafoglioCrediti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "ProventiRicavi"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("ClientiIncassi").Value = rrcd0.Fields("importo").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("ClientiIncassi").Value = rrcd1.Fields("ClientiIncassi").Value - rrcd0.Fields("ImportoPagato").Value
                            End Select
                        Else
                            ' The month row already exists, so amounts are added to its current
                            ' value. For example, FornitoriPagamenti at 600 plus a row due 250
                            ' with 50 paid becomes 800.
                            rrcd1.MoveFirst()
                            Select Case rrcd5.Fields("descrizione").Value
                                Case "AltriPagamenti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("AltriPagamenti").Value = rrcd1.Fields("AltriPagamenti").Value + rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("AltriPagamenti").Value = rrcd1.Fields("AltriPagamenti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "AltriDebitiPagamenti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("AltriPagamenti").Value = rrcd1.Fields("AltriPagamenti").Value + rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("AltriPagamenti").Value = rrcd1.Fields("AltriPagamenti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "BudgetPagamenti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("BudgetPagamenti").Value = rrcd1.Fields("BudgetPagamenti").Value + rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("BudgetPagamenti").Value = rrcd1.Fields("BudgetPagamenti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "F24Pagamenti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("F24Pagamenti").Value = rrcd1.Fields("F24Pagamenti").Value + rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("F24Pagamenti").Value = rrcd1.Fields("F24Pagamenti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "FornitoriAcquistiPagamenti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("FornitoriAcquistiPagamenti").Value = rrcd1.Fields("FornitoriAcquistiPagamenti").Value + rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("FornitoriAcquistiPagamenti").Value = rrcd1.Fields("FornitoriAcquistiPagamenti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "FornitoriPagamenti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("FornitoriPagamenti").Value = rrcd1.Fields("FornitoriPagamenti").Value + rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("FornitoriPagamenti").Value = rrcd1.Fields("FornitoriPagamenti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "PortafoglioSbf"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("PortafoglioSbf").Value = rrcd1.Fields("PortafoglioSbf").Value + rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("PortafoglioSbf").Value = rrcd1.Fields("PortafoglioSbf").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "PortafoglioCrediti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("PortafoglioCrediti").Value = rrcd1.Fields("PortafoglioCrediti").Value + rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("PortafoglioCrediti").Value = rrcd1.Fields("PortafoglioCrediti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "MutuiRate"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("MutuiRate").Value = rrcd1.Fields("MutuiRate").Value + rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("MutuiRate").Value = rrcd1.Fields("MutuiRate").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "ClientiIncassi"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("ClientiIncassi").Value = rrcd1.Fields("ClientiIncassi").Value + rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("ClientiIncassi").Value = rrcd1.Fields("ClientiIncassi").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "BudgetVenditeIncassi"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("BudgetVenditeIncassi").Value = rrcd1.Fields("BudgetVenditeIncassi").Value + rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("BudgetVenditeIncassi").Value = rrcd1.Fields("BudgetVenditeIncassi").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "ClientiIncassi"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("ClientiIncassi").Value = rrcd1.Fields("ClientiIncassi").Value + rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("ClientiIncassi").Value = rrcd1.Fields("ClientiIncassi").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "ProgettiDettaglioImmobilizziPagamenti"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("FornitoriAcquistiPagamenti").Value = rrcd1.Fields("FornitoriAcquistiPagamenti").Value + rrcd0.Fields("ImportoPagamento").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("FornitoriAcquistiPagamenti").Value = rrcd1.Fields("FornitoriAcquistiPagamenti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "ProventiForfait"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("PortafoglioSbf").Value = rrcd1.Fields("PortafoglioSbf").Value + rrcd0.Fields("importo").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("PortafoglioSbf").Value = rrcd1.Fields("PortafoglioSbf").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "ProventiPartners"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("PortafoglioCrediti").Value = rrcd1.Fields("PortafoglioCrediti").Value + rrcd0.Fields("importo").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("PortafoglioCrediti").Value = rrcd1.Fields("PortafoglioCrediti").Value - rrcd0.Fields("ImportoPagato").Value
                                Case "ProventiRicavi"
                                    If IsNt(rrcd0.Fields("ImportoPagamento").Value) = False Then rrcd1.Fields("ClientiIncassi").Value = rrcd1.Fields("ClientiIncassi").Value + rrcd0.Fields("importo").Value
                                    If IsNt(rrcd0.Fields("ImportoPagato").Value) = False Then rrcd1.Fields("ClientiIncassi").Value = rrcd1.Fields("ClientiIncassi").Value - rrcd0.Fields("ImportoPagato").Value
                            End Select
                        End If
                        ' Writes the new or changed month row. Closing is required because the
                        ' next source row reopens rrcd1 with its own month query.
                        rrcd1.Update()
                        rrcd1.Close()

salta:
                        ' The salta label sits here so that skipped rows still advance rrcd0 and
                        ' the loop cannot stall on one row.
                        rrcd0.MoveNext()
                    End While
                End If
                ' Only reached when the table was opened above; entries skipped through
                ' filemovenext never opened rrcd0.
                rrcd0.Close()
filemovenext:
                ' Every entry, including Banca and ones already marked, leaves the loop with fatto
                ' True, so the flag records that this pass has visited it.
                rrcd5.Fields("fatto").Value = True
                rrcd5.Update()
                rrcd5.MoveNext()
            End While
        End If
        ' fine dei moveNext file elenco files ***************************************

error_:
        ' Reached both after the loop ends normally and through the error handler. Totals
        ' FidoCassa and four Saldo columns over every Banca row. For example, one bank with
        ' FidoCassa 5000 and SaldoCC0 1200, plus another with SaldoCC0 -300, gives a tot of 5900.
        TblInput = "Banca"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        tot = 0
        On Error Resume Next
        rrcd0.MoveLast()
        fine_recordcount = rrcd0.RecordCount
        ' With no bank rows the summing loop is skipped, and the schedule opens from a tot of
        ' zero.
        If fine_recordcount = 0 Then GoTo datigenerali
        On Error Resume Next
        rrcd0.MoveFirst()
        While rrcd0.EOF = False
            tot = tot + rrcd0.Fields("FidoCassa").Value
            tot = tot + rrcd0.Fields("SaldoCC0").Value
            tot = tot + rrcd0.Fields("SaldoSbf").Value
            tot = tot + rrcd0.Fields("SaldoAf").Value
            tot = tot + rrcd0.Fields("SaldoAc").Value
            rrcd0.MoveNext()
        End While

datigenerali:
        ' trova il primo movimento di cassa
        TblInput = "DatiGenerali"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' Only the first row of DatiGenerali is read; DataCons is taken from it.
        rrcd0.MoveFirst()
        DataInizio = rrcd0.Fields("DataCons").Value
        mese = Month(DataInizio)
        anno = Year(DataInizio)
        rrcd0.Close()

        rrcd5.Close()
        rrcd0.Close()
        ' From here on, any error shows its description and execution resumes at the statement
        ' after the one that failed.
        On Error GoTo err1
        ' These two deletes remove every month earlier than month 6 of the cutoff year written in
        ' the statements. The running balance below therefore starts at the first month that is
        ' kept, and the bank total is applied to that month.
        sql = "delete FROM ScadenzeMensili where  anno < 2007"
        EseguiSqlComm(sql)
        sql = "delete FROM ScadenzeMensili where Anno  = 2007 and mese < 6"
        EseguiSqlComm(sql)

        'aggiorna la disponibilit mensile
        sql = "SELECT  * FROM ScadenzeMensili ORDER BY Anno, mese"
        ' Ordering by Anno and then mese is what makes the chaining below chronological; with any
        ' other order, each month would open from the wrong predecessor.
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' The first remaining month opens with the bank total.
        Dim parziale As Decimal ' Double
        ' The first row in order opens with the bank total; every later row opens with the closing
        ' figure of the row before it.
        parziale = tot
        rrcd1.MoveFirst()
        While rrcd1.EOF = False
            rrcd1.Fields("DispIniziale").Value = parziale
            ' Closing availability is the opening amount plus PortafoglioSbf, PortafoglioCrediti
            ' and ClientiIncassi, minus FornitoriPagamenti, FornitoriAcquistiPagamenti,
            ' F24Pagamenti, MutuiRate, AltriPagamenti and BudgetPagamenti. For example, opening
            ' 10000 with ClientiIncassi 3000, FornitoriPagamenti 1500 and F24Pagamenti 500 closes
            ' at 11000, which becomes the next month's DispIniziale.
            parziale = rrcd1.Fields("DispIniziale").Value + rrcd1.Fields("PortafoglioSbf").Value + rrcd1.Fields("PortafoglioCrediti").Value + rrcd1.Fields("ClientiIncassi").Value - rrcd1.Fields("FornitoriPagamenti").Value - rrcd1.Fields("FornitoriAcquistiPagamenti").Value - rrcd1.Fields("F24Pagamenti").Value - rrcd1.Fields("MutuiRate").Value - rrcd1.Fields("AltriPagamenti").Value - rrcd1.Fields("BudgetPagamenti").Value
            rrcd1.Fields("DispFinale").Value = parziale
            rrcd1.Update()
            rrcd1.MoveNext()
        End While

        rrcd1.Close()
        Close_rrcd()

        ' Stops the normal path before the err1 handler body, which must run only when an error is
        ' raised.
        Exit Sub
err1:
        MsgBox(Err.Description)
        ' Continues with the statement after the one that failed, so one failing step does not
        ' abandon the rest of the recalculation.
        Resume Next

    End Sub

    ''' <summary>
    ''' Rebuilds ScadenzeIncassi and PortafoglioCrediti from ClientiIncassi. It first marks its own
    ''' list entry as done and deletes every row of both target tables. Each receipt's payment
    ''' condition then chooses the target. Rows on or after F_DataEsercizio() are merged by date and
    ''' IdTipo: a new row is added the first time, and later receipts are summed into it.
    ''' </summary>
    Public Sub Calcola_crediti()
        ' The same value is used twice: as the IdTabella that finds this routine's entry in
        ' ElencoFilesScadenze, and as the IdTipo written on and matched against every generated
        ' row.
        Dim idpagamento As Short = 11
        TblInput = "ElencoFilesscadenze"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()
        While rrcd0.EOF = False
            ' Only the first entry with this IdTabella is marked; if none matches, the loop
            ' reaches EOF and NoCambia skips the update.
            If rrcd0.Fields("IdTabella").Value = idpagamento Then GoTo cambia
            rrcd0.MoveNext()
        End While
        GoTo NoCambia
cambia:
        rrcd0.Fields("fatto").Value = True
        rrcd0.Update()
NoCambia:
        rrcd0.Close()


        'legge le tabelle sorgente
        tblinput1 = "PortafoglioCrediti"
        TblInput3 = "ScadenzeIncassi"
        TblInput = "ClientiIncassi"

        TblInput2 = "CondizioniPagamento"
        ' rrcd0 is the source ClientiIncassi, rrcd1 and rrcd3 are the PortafoglioCrediti and
        ' ScadenzeIncassi targets, and rrcd2 is the CondizioniPagamento lookup table.
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd1.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd2.Open(TblInput2, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd3.Open(TblInput3, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        Dim rrc0_recordcount As Short = 0
        Dim rrc1_recordcount As Short = 0
        Dim rrc2_recordcount As Short = 0
        Dim rrc3_recordcount As Short = 0
        ' Resume Next lets MoveLast fail on an empty table without stopping. It stays in force for
        ' the rest of the Sub, so later failing statements are also passed over.
        On Error Resume Next
        rrcd0.MoveLast()
        On Error Resume Next
        rrcd1.MoveLast()
        On Error Resume Next
        rrcd2.MoveLast()
        On Error Resume Next
        rrcd3.MoveLast()


        rrc0_recordcount = rrcd0.RecordCount
        rrc1_recordcount = rrcd1.RecordCount
        rrc2_recordcount = rrcd2.RecordCount
        rrc3_recordcount = rrcd3.RecordCount

        ' Both target tables are emptied completely, which includes rows that
        ' Calcola_Budget_Incassi wrote under its own IdTipo. Without this, each run would add the
        ' same receipts again on top of the old totals.
        If rrc1_recordcount = 0 Then GoTo cancella2
        rrcd1.MoveFirst()
        While rrcd1.EOF = False
            rrcd1.Delete()
            rrcd1.MoveNext()
        End While
cancella2:
        If rrc3_recordcount = 0 Then GoTo NextFile
        rrcd3.MoveFirst()
        While rrcd3.EOF = False
            rrcd3.Delete()
            rrcd3.MoveNext()
        End While
NextFile:
        rrc1_recordcount = 0
        rrc3_recordcount = 0
        On Error Resume Next
        rrcd1.MoveLast()
        On Error Resume Next
        rrcd3.MoveLast()
        rrc1_recordcount = rrcd1.RecordCount
        rrc3_recordcount = rrcd3.RecordCount

        ' With no receipts there is nothing to regroup, so the routine goes straight to closing
        ' the recordsets.
        If 0 = rrc0_recordcount Then GoTo NextFile2
        rrcd0.MoveFirst()

        'ciclo che scorre tutte le ricevute relative al ciente x aggiornare la situazione credti 1
        While rrcd0.EOF = False
            'prendere la condizion di pagamento abituale del cliente che f riferimento nella tabella pagamenti
            rrcd2.MoveFirst()
            ' Linear scan of the payment conditions; it stops on the first row whose IDPagamento
            ' equals the receipt's, leaving rrcd2 positioned there for the IdTipoRimessa test.
            While rrcd2.EOF = False
                If rrcd2.Fields("IDPagamento").Value = rrcd0.Fields("IDPagamento").Value Then Exit While
                rrcd2.MoveNext()
            End While
            ' The payment condition decides where the receipt goes: IdTipoRimessa 2 sends it to
            ' PortafoglioCrediti, keyed by iddata, and every other value sends it to
            ' ScadenzeIncassi, keyed by DataPagamento.
            If rrcd2.Fields("IdTipoRimessa").Value = 2 Then GoTo prox1
            'caso basto !!***************************************************************************
            'ci siamo rrcd0 = ScadenzeIncassi con il suo iddata e rrcd2 = condizioni pagoamento
            'case scadenze incassi con data  prima della data esercizio
            If rrcd0.Fields("iddata").Value < F_DataEsercizio() Then GoTo nessuna

            'caso Basso*******************************************************************************
            rrcd3.MoveFirst()
            ' A row already matches when its iddata equals the receipt's DataPagamento and its
            ' IdTipo is this routine's value; only that pair identifies an aggregate row.
            While rrcd3.EOF = False
                If rrcd3.Fields("iddata").Value = rrcd0.Fields("DataPagamento").Value Then
                    If rrcd3.Fields("IdTipo").Value = idpagamento Then
                        GoTo incrementa
                    End If
                End If
                rrcd3.MoveNext()
            End While
            'prima volta 
            rrcd3.AddNew()
            rrcd3.Fields("iddata").Value = rrcd0.Fields("DataPagamento").Value
            rrcd3.Fields("DataPagamento").Value = rrcd0.Fields("DataPagamento").Value
            rrcd3.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value
            rrcd3.Fields("IdBanca").Value = rrcd0.Fields("IdBanca").Value
            rrcd3.Fields("IdTipo").Value = idpagamento
            rrcd3.Update()
            GoTo nessuna
incrementa:
            'dalla seconda volta
            'ENTRA QUI PER SOMMARE I SUCCESSIVI IMPORTI ALLA RIGA CIRCOLARE E ANCHE PER QUELLI DI DATASCADENZA MINORE DI QUELLA D'ESERCIZIO
            'PERCHE PRIMA AVEVA UN ERRORE PER TUTTI GLI IMPORTI ADDIZIONATI CHE NON VENIVANO SOMMATI.
            'AL CONTRARIO IMPORTI DI DATASCADENZA MAGGIORE DI QUELLA D'ESERCIZIO VENIVANO SOMMATI.........
            'QUESTO AVVENIVA PERCHE IL TOTALE IMPORTO CIRCOLARE AVEVA UN VALORE MERAMENTE NUMERICO E LA RIGA CIRCOLARE UN VALORE DI DATA INESATTO...
            'BISOGNAVA EFFETTUARE UNA DIVERGENZA SULLA CONDIZIONE DI SCADENZA DI CIASCUN RECORD : MINORE O MAGGIORE DI QUELLA D'ESERCIZIO.......
            rrcd3.Fields("DataPagamento").Value = rrcd3.Fields("DataPagamento").Value
            ' Accumulates into the existing row; for example, a stored 500 plus a receipt of 300
            ' gives 800. IdBanca is overwritten each time, so the row keeps the bank of the last
            ' receipt added to it.
            rrcd3.Fields("ImportoPagamento").Value = rrcd3.Fields("ImportoPagamento").Value + rrcd0.Fields("ImportoPagamento").Value
            rrcd3.Fields("IdBanca").Value = rrcd0.Fields("IdBanca").Value
            rrcd3.Update()
            GoTo nessuna
prox1:
            'caso ente pubblico *****************************************************************************
            'condiz pagam == 2
            'CASO "Senza scadenze"'
            If rrcd0.Fields("iddata").Value < F_DataEsercizio() Then GoTo nessuna
            'caso alto in questo caso la scadenza di incasso nn  antecedente la data d'esercizio. Entrambe le tabelle ricevute e portafoglio crediti sono state caricate.
            rrcd1.MoveFirst()
            ' A portfolio row matches on equal iddata and this routine's IdTipo.
            While rrcd1.EOF = False
                If rrcd1.Fields("iddata").Value = rrcd0.Fields("iddata").Value Then
                    If rrcd1.Fields("IdTipo").Value = idpagamento Then GoTo incrementa2
                End If
                rrcd1.MoveNext()
            End While
            'primo inserimento
            rrcd1.AddNew()
            ' The new portfolio row uses the receipt's iddata for both its key and its
            ' DataPagamento.
            rrcd1.Fields("iddata").Value = rrcd0.Fields("iddata").Value
            rrcd1.Fields("DataPagamento").Value = rrcd0.Fields("iddata").Value
            rrcd1.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value
            rrcd1.Fields("IdBanca").Value = rrcd0.Fields("IdBanca").Value
            rrcd1.Fields("IdTipo").Value = 11 ' portafoglio crediti
            rrcd1.Update()
            GoTo nessuna
incrementa2:
            'incremento successivo a due 
            rrcd1.Fields("DataPagamento").Value = rrcd1.Fields("iddata").Value
            ' Adds this receipt to the portfolio row. DataPagamento was set equal to iddata on the
            ' line above, so the two stay equal. IdBanca again becomes that of the latest receipt.
            rrcd1.Fields("ImportoPagamento").Value = rrcd1.Fields("ImportoPagamento").Value + rrcd0.Fields("ImportoPagamento").Value
            rrcd1.Fields("IdBanca").Value = rrcd0.Fields("IdBanca").Value
            rrcd1.Update()
nessuna:
            ' Every branch ends here, so each receipt is visited exactly once.
            rrcd0.MoveNext()
        End While
NextFile2:
        Close_rrcd()
    End Sub

    ''' <summary>
    ''' Regroups BudgetVenditeIncassi into ScadenzeIncassi or PortafoglioCrediti under IdTipo 12,
    ''' following the same payment-condition split as Calcola_crediti. It does not clear the target
    ''' tables. Running it twice without Calcola_crediti in between, which deletes them, adds the
    ''' same budget amounts a second time.
    ''' </summary>
    Public Sub Calcola_Budget_Incassi()
        Dim idpagamento As Short = 12
        TblInput = "ElencoFilesscadenze"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()
        While rrcd0.EOF = False
            ' Marks this routine's entry in the list by IdTabella, in the same way as
            ' Calcola_crediti does with its own value.
            If rrcd0.Fields("IdTabella").Value = idpagamento Then GoTo cambia
            rrcd0.MoveNext()
        End While
        GoTo NoCambia
cambia:
        rrcd0.Fields("fatto").Value = True
        rrcd0.Update()
NoCambia:
        rrcd0.Close()


        'legge le tabelle sorgente
        tblinput1 = "PortafoglioCrediti"
        TblInput3 = "ScadenzeIncassi"
        TblInput = "BudgetVenditeIncassi"

        TblInput2 = "CondizioniPagamento"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd1.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd2.Open(TblInput2, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd3.Open(TblInput3, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        Dim rrc0_recordcount As Short = 0
        Dim rrc1_recordcount As Short = 0
        Dim rrc2_recordcount As Short = 0
        Dim rrc3_recordcount As Short = 0
        On Error Resume Next
        rrcd0.MoveLast()
        On Error Resume Next
        rrcd1.MoveLast()
        On Error Resume Next
        rrcd2.MoveLast()
        On Error Resume Next
        rrcd3.MoveLast()


        rrc0_recordcount = rrcd0.RecordCount
        rrc1_recordcount = rrcd1.RecordCount
        rrc2_recordcount = rrcd2.RecordCount
        rrc3_recordcount = rrcd3.RecordCount

        ' With an empty budget table the whole regrouping is skipped.
        If rrc0_recordcount = 0 Then GoTo saltatutto


        rrcd0.MoveFirst()
        'ciclo budgetvendite incassi
        While rrcd0.EOF = False


            'apre la query e trova la condizione di pagamento del cliente x quella ricevuta
            'prendere la condizion di pagamento abituale del cliente che f riferimento nella tabella fatture
            rrcd2.Filter = "idpagamento = " & rrcd0.Fields("IDPagamento").Value
            rrcd2.MoveFirst()
            While rrcd2.EOF = False
                If rrcd2.Fields("IDPagamento").Value = rrcd0.Fields("IDPagamento").Value Then Exit While
                rrcd2.MoveNext()
            End While
            ' No matching payment condition: a message is shown, and the condition filtered on
            ' idpagamento 4 is used instead, so the row is still placed.
            If rrcd2.EOF = True Then
                MsgBox(S_QInserisciModPag())
                rrcd2.Filter = "idpagamento = 4" 'IN CONTANTI
                rrcd2.MoveFirst()
            End If
            If rrcd2.Fields("IdTipoRimessa").Value = 2 Then GoTo prox1
            'caso basto***************************************************************************
            'ci siamo rrcd0 = pagamentifatture con il suo iddata e rrcd2 = condizioni pagoamento
            'case scadenze incassi con data esatto prima della data esercizio
            If rrcd0.Fields("DataPagamento").Value < F_DataEsercizio() Then GoTo nessuna
            'caso Basso*******************************************************************************

            rrcd3.MoveFirst()
            ' Same date-and-IdTipo match as in Calcola_crediti, but with IdTipo 12, so budget
            ' aggregates never merge with receipt aggregates.
            While rrcd3.EOF = False
                If rrcd3.Fields("iddata").Value = rrcd0.Fields("DataPagamento").Value Then
                    If rrcd3.Fields("IdTipo").Value = idpagamento Then
                        GoTo incrementa
                    End If
                End If
                rrcd3.MoveNext()
            End While
            'prima volta 
            rrcd3.AddNew()
            rrcd3.Fields("iddata").Value = rrcd0.Fields("DataPagamento").Value
            rrcd3.Fields("DataPagamento").Value = rrcd0.Fields("DataPagamento").Value
            rrcd3.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value

            rrcd3.Fields("IdBanca").Value = rrcd0.Fields("IdBanca").Value
            rrcd3.Fields("IdTipo").Value = idpagamento
            rrcd3.Update()
            GoTo nessuna
incrementa:
            'dalla seconda volta
            rrcd3.Fields("DataPagamento").Value = rrcd3.Fields("DataPagamento").Value
            ' Example: a stored 1200 plus a budget row of 800 gives 2000; IdBanca takes the value
            ' from the latest row.
            rrcd3.Fields("ImportoPagamento").Value = rrcd3.Fields("ImportoPagamento").Value + rrcd0.Fields("ImportoPagamento").Value

            rrcd3.Fields("IdBanca").Value = rrcd0.Fields("IdBanca").Value
            rrcd3.Update()
            GoTo nessuna
prox1:
            'caso ente pubblico *****************************************************************************
            'condiz pagam == 2
            'CASO "Senza scadenze"'
            If rrcd0.Fields("iddata").Value < F_DataEsercizio() Then GoTo nessuna
            'caso alto in questo caso la scadenza di incasso nn antecedente la data d'esercizio
            rrcd1.MoveFirst()
            ' Looks for a portfolio row with the same iddata carrying this routine's IdTipo.
            While rrcd1.EOF = False
                If rrcd1.Fields("iddata").Value = rrcd0.Fields("iddata").Value Then
                    If rrcd1.Fields("IdTipo").Value = idpagamento Then GoTo incrementa2
                End If
                rrcd1.MoveNext()
            End While
            'primo inserimento
            rrcd1.AddNew()
            rrcd1.Fields("iddata").Value = rrcd0.Fields("iddata").Value
            rrcd1.Fields("DataPagamento").Value = rrcd0.Fields("iddata").Value
            rrcd1.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value

            rrcd1.Fields("IdBanca").Value = rrcd0.Fields("IdBanca").Value
            ' Unlike Calcola_crediti, the IdTipo written here comes from the variable, so it is
            ' the same value that the search above matches.
            rrcd1.Fields("IdTipo").Value = idpagamento
            rrcd1.Update()
            GoTo nessuna
incrementa2:
            'incremento successivo a due 
            rrcd1.Fields("DataPagamento").Value = rrcd1.Fields("iddata").Value
            rrcd1.Fields("ImportoPagamento").Value = rrcd1.Fields("ImportoPagamento").Value + rrcd0.Fields("ImportoPagamento").Value

            rrcd1.Fields("IdBanca").Value = rrcd0.Fields("IdBanca").Value
            rrcd1.Update()
nessuna:
            ' Refreshes the condition table before the next budget row sets its own Filter.
            rrcd2.Requery()
            rrcd0.MoveNext()
        End While
saltatutto:
        Close_rrcd()
    End Sub

    ''' <summary>
    ''' Recomputes ImportoPagamento on every F24Pagamenti row whose pagato is not True. The amount
    ''' is the sum of the Er, Inps, Reg, Inail and Altri amount fields, minus the matching Cr credit
    ''' fields. For example, ErImpo1 800 plus InpsImpo1 200 minus CrErImpo1 150, with all the rest
    ''' zero, gives 850.
    ''' </summary>
    Public Sub F24_Calcola()
        tblinput1 = "F24Pagamenti"
        rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' Resume Next covers the whole loop, so a statement that fails is skipped and the rest of
        ' the sum still runs.
        On Error Resume Next
        rrcd0.MoveFirst()
        While rrcd0.EOF = False
            ' Rows marked as paid keep their stored ImportoPagamento untouched.
            If rrcd0.Fields("pagato").Value = True Then GoTo prox1
            ' Starting from zero ensures the result is rebuilt only from the current fields, not
            ' added onto the previous total.
            rrcd0.Fields("ImportoPagamento").Value = 0
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("ErImpo1").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("ErImpo2").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("ErImpo3").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("ErImpo4").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("ErImpo5").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("ErImpo6").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("ErImpo7").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("ErImpo8").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("ErImpo9").Value

            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("InpsImpo1").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("InpsImpo2").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("InpsImpo3").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("InpsImpo4").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("RegImpo1").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("RegImpo2").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("RegImpo3").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("RegImpo4").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("RegImpo5").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("RegImpo6").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("RegImpo7").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("InailImpo1").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("InailImpo2").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("InailImpo3").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("AltriImpo1").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("AltriImpo2").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value + rrcd0.Fields("AltriImpo3").Value

            ' From here the Cr fields are subtracted, so credits reduce the amount due and can
            ' make it negative.
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrErImpo1").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrErImpo2").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrErImpo3").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrErImpo4").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrErImpo5").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrErImpo6").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrErImpo7").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrErImpo8").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrErImpo9").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrInpsImpo1").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrInpsImpo2").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrInpsImpo3").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrInpsImpo4").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrRegImpo1").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrRegImpo2").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrRegImpo3").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrRegImpo4").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrRegImpo5").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrRegImpo6").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrRegImpo7").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrInailImpo1").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrInailImpo2").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrInailImpo3").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrAltriImpo1").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrAltriImpo2").Value
            rrcd0.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value - rrcd0.Fields("CrAltriImpo3").Value

            ' A single Update writes the finished total for this row before moving to the next
            ' one.
            rrcd0.Update()
prox1:
            rrcd0.MoveNext()
        End While
        rrcd0.Close()

        Close_rrcd()
    End Sub
End Module
