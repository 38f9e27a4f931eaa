' Seeds the accounting database's base lookup and configuration tables with fixed starting rows.
' Most rows go through CaricaDati, which gets a table name, a column list and a matching
' comma-separated values text written as SQL literals. Column order and value order must therefore
' line up one to one. The two VAT register rows in IvaSezionale are instead written through the
' shared ADODB recordset rrcd1 on cn_Synchro, which opens each row by id and adds it only when
' absent. A final update with no filter then zeroes the running counters of every IvaSezionale
' row.
Partial Module InserisciValoriDiBase


    ''' <summary>
    ''' Runs top to bottom with no branching apart from the EOF checks. Ids across tables are kept
    ''' in step by hand: Progetti rows carry IdValutaReport 1001, the Id this method later gives to
    ''' 'Euro' in valute.
    ''' </summary>
    Public Sub CaricaStartTabelleBase()


        ' nomecampo holds the Progetti column list once and is reused for all five project rows,
        ' while Stringa is overwritten with each row's values before its CaricaDati call.
        Dim nomecampo As String
        Dim Stringa As String


        ' Settori rows pass only the Tipo column, so any key is left to the table. Each value
        ' keeps its own single quotes because the text goes straight into the values list.
        CaricaDati("Settori", "Tipo", "'Proventi ed Oneri attività caratteristica'")
        CaricaDati("Settori", "Tipo", "'Proventi ed Oneri da attività accessorie'")
        CaricaDati("Settori", "Tipo", "'Proventi ed Oneri Attività di Fund Raising'")
        CaricaDati("Settori", "Tipo", "'Proventi ed Oneri Finanziari o straordinari'")
        CaricaDati("Settori", "Tipo", "'Proventi ed Oneri di supporto generale'")

        ' Fourteen columns, in the order the values below follow; adding or moving a column means
        ' editing every Stringa in step.
        nomecampo = " ID, Type, TitoloBreve, IdDateStart, IdDateProroga, IdDateEnd, ProjectLocation, KindOfProject, IdSede, IdSTato, IdAreaBil, IdSettore, Chiuso, IdValutaReport"

        ' Worked mapping for row 101: ID 101, IdDateStart 2021-01-01, IdDateProroga and IdDateEnd
        ' both 2099-12-31, ProjectLocation 'Italia', IdSede 1, IdSTato 1, IdAreaBil 5, IdSettore
        ' 5, Chiuso 0, IdValutaReport 1001. Dates are built inside the SQL with CONVERT(DATETIME,
        ' ..., 102) rather than passed as client values.
        Stringa = "101, 'Struttura', 'ETS - Struttura',  ( CONVERT(DATETIME, '2021-01-01 00:00:00', 102)),  ( CONVERT(DATETIME, '2099-12-31 00:00:00', 102)),  ( CONVERT(DATETIME, '2099-12-31 00:00:00', 102)), 'Italia', 'Struttura', 1, 1, 5,5,0, 1001"
        CaricaDati("Progetti", nomecampo, Stringa)

        ' The backtick in dell`ente stands where an apostrophe would close the single-quoted
        ' literal early and break the values list. IdAreaBil and IdSettore match pairwise in every
        ' project row: 1 here, then 2, 3 and 4 in the next rows, and 5 for Struttura.
        Stringa = "102, 'Att. Caratteristica', 'ETS - Attività Caratteristica',  ( CONVERT(DATETIME, '2021-01-01 00:00:00', 102)),  ( CONVERT(DATETIME, '2099-12-31 00:00:00', 102)),  ( CONVERT(DATETIME, '2099-12-31 00:00:00', 102)), 'Italia', 'Attività Caratteristica dell`ente', 1, 1, 1, 1,0, 1001"
        CaricaDati("Progetti", nomecampo, Stringa)

        ' ChrW(&HA0) is the Unicode non-breaking space. TitoloBreve for rows 103 to 105 therefore
        ' holds that character after 'ETS -' where rows 101 and 102 hold an ordinary space, and
        ' any comparison against these titles must match it exactly.
        Stringa = "103, 'Att. Accessorie', 'ETS - " & ChrW(&HA0) & "Attività accessorie',  ( CONVERT(DATETIME, '2021-01-01 00:00:00', 102)),  ( CONVERT(DATETIME, '2099-12-31 00:00:00', 102)),  ( CONVERT(DATETIME, '2099-12-31 00:00:00', 102)), 'Italia', 'Attività Accessorie dell`ente', 1, 1, 2, 2,0, 1001"
        CaricaDati("Progetti", nomecampo, Stringa)

        Stringa = "104, 'Fund Raising', 'ETS - " & ChrW(&HA0) & "Raccolta fondi',  ( CONVERT(DATETIME, '2021-01-01 00:00:00', 102)),  ( CONVERT(DATETIME, '2099-12-31 00:00:00', 102)),  ( CONVERT(DATETIME, '2099-12-31 00:00:00', 102)), 'Italia', 'Raccolta Fondi', 1, 1, 3, 3,0, 1001"
        CaricaDati("Progetti", nomecampo, Stringa)

        Stringa = "105, 'Sopravvenienze', 'ETS - " & ChrW(&HA0) & "Sopravvenienze',  ( CONVERT(DATETIME, '2021-01-01 00:00:00', 102)),  ( CONVERT(DATETIME, '2099-12-31 00:00:00', 102)),  ( CONVERT(DATETIME, '2099-12-31 00:00:00', 102)), 'Italia', 'Sopravvenienze attive e passive, Proventi ed Oneri Finanziari', 1, 1, 4, 4,0, 1001"
        CaricaDati("Progetti", nomecampo, Stringa)

        ' IDConto is 0 in every row here; only IdGruppo carries a value. IDs skip 6, 7, 16, 17 and
        ' 20 to 25. IdGruppo is not unique: 184001 appears five times, and 182001 and 164001 twice
        ' each.
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "1, 'Apertura Conti patriminiali', 0, 195001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "2, 'Chiusura Conti Economici', 0, 193001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "3, 'Utile Esercizio Ente (Conto Economico)', 0, 184001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "4, 'Utile Esercizio Ente (Conto Patrimoniale)', 0, 200001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "5, 'Chiusura Conti Patrimoniali', 0, 194001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "8, 'Utile Esercizio Attività Caratteristica (Conto Economico)', 0, 184001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "9, 'Utile Esercizio Attività Accessorie (Conto Economico)', 0, 184001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "10,'Utile Esercizio Fund Raising (Conto Economico)', 0, 184001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "11,'Utile Esercizio Sopravvenienze (Conto Economico)', 0, 184001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "12, 'Utile Esercizio Attività Caratteristica (Conto Patrimoniale)', 0, 79001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "13, 'Utile Esercizio Attività Accessorie (Conto Patrimoniale)', 0, 77001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "14,'Utile Esercizio Fund Raising (Conto Patrimoniale)', 0, 80001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "15,'Utile Esercizio Sopravvenienze (Conto Patrimoniale)', 0, 78001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "18, 'Differenza Cambio Attiva', 0, 182001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "19, 'Differenza Cambio Passiva', 0,182001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "26, 'Fondo Rischi perdite su Cambi', 0, 164001")
        CaricaDati("tabellacontiutili", "ID, Description, IDConto,  IdGruppo", "27, 'Crediti per Diff.Cambio attive', 0, 164001")

        ' Same four-column shape as tabellacontiutili, with IDConto again 0; IDs run 1 to 7
        ' without gaps.
        CaricaDati("TabellaContiUtiliFatture", "ID, Description, IDConto, IdGruppo", "1, 'Conto Vendite', 0, 129001")
        CaricaDati("TabellaContiUtiliFatture", "ID, Description, IDConto, IdGruppo", "2, 'Conto Fattura Spese', 0, 203001")
        CaricaDati("TabellaContiUtiliFatture", "ID, Description, IDConto, IdGruppo", "3, 'Conto Spese Incasso', 0, 132001")
        CaricaDati("TabellaContiUtiliFatture", "ID, Description, IDConto, IdGruppo", "4, 'Conto Spese Spedizione', 0, 201001")
        CaricaDati("TabellaContiUtiliFatture", "ID, Description, IDConto, IdGruppo", "5, 'Conto Iva Vendite', 0, 118001")
        CaricaDati("TabellaContiUtiliFatture", "ID, Description, IDConto, IdGruppo", "6, 'Conto Ritenute Collaborazioni', 0, 116001")
        CaricaDati("TabellaContiUtiliFatture", "ID, Description, IDConto, IdGruppo", "7, 'Conto Rivalsa INPS', 0, 88001")
        ' TabellaRiba holds four numbering counters, each seeded with Valore 0.
        CaricaDati("TabellaRiba", "Id, Descrizione, Valore", "1, 'Ultimo Numero Ri.Ba.', 0")
        CaricaDati("TabellaRiba", "Id, Descrizione, Valore", "2, 'Ultimo Numero Pagamento', 0")
        CaricaDati("TabellaRiba", "Id, Descrizione, Valore", "3, 'Ultimo Numero Distinta RiBa', 0")
        CaricaDati("TabellaRiba", "Id, Descrizione, Valore", "4, 'Ultimo Numero Distinta Pagamenti', 0")

        CaricaDati("TabellaUilityConti", " id, Descrizione, Lunghezza", "1, 'Standard', 1")
        CaricaDati("TabellaUilityConti", " id, Descrizione, Lunghezza", "2, 'Mastro', 2")
        CaricaDati("TabellaUilityConti", " id, Descrizione, Lunghezza", "3, 'Conto', 2")
        CaricaDati("TabellaUilityConti", " id, Descrizione, Lunghezza", "4, 'S/Conto', 4")
        CaricaDati("TabellaUilityConti", " id, Descrizione, Lunghezza", "5, 'Budget Automatico', 1")

        ' Thirteen party types. Dipendente and Collaboratore share IdGruppo 90001, and
        ' Beneficiario (12) is the only one with IdGruppo 0.
        CaricaDati("tipoanagrafica", " IdTipoAnagrafica, TipoAnagrafe, IDConto, IdGruppo", "1, 'Clienti', 0, 36001")
        CaricaDati("tipoanagrafica", " IdTipoAnagrafica, TipoAnagrafe, IDConto, IdGruppo", "2, 'Fornitori', 0, 103001")
        CaricaDati("tipoanagrafica", " IdTipoAnagrafica, TipoAnagrafe, IDConto, IdGruppo", "3, 'Consulente', 0, 104001")
        CaricaDati("tipoanagrafica", " IdTipoAnagrafica, TipoAnagrafe, IDConto, IdGruppo", "4, 'Dipendente', 0, 90001")
        CaricaDati("tipoanagrafica", " IdTipoAnagrafica, TipoAnagrafe, IDConto, IdGruppo", "5, 'Collaboratore', 0, 90001")
        CaricaDati("tipoanagrafica", " IdTipoAnagrafica, TipoAnagrafe, IDConto, IdGruppo", "6, 'Donor', 0, 42001")
        CaricaDati("tipoanagrafica", " IdTipoAnagrafica, TipoAnagrafe, IDConto, IdGruppo", "7, 'Local Staff', 0, 91001")
        CaricaDati("tipoanagrafica", " IdTipoAnagrafica, TipoAnagrafe, IDConto, IdGruppo", "8, 'Donatore Privato', 0, 41001")
        CaricaDati("tipoanagrafica", " IdTipoAnagrafica, TipoAnagrafe, IDConto, IdGruppo", "9, 'Fornitori Estero', 0, 15001")
        CaricaDati("tipoanagrafica", " IdTipoAnagrafica, TipoAnagrafe, IDConto, IdGruppo", "10, 'Soci', 0, 107001")
        CaricaDati("tipoanagrafica", " IdTipoAnagrafica, TipoAnagrafe, IDConto, IdGruppo", "11, 'Volontario', 0, 108001")
        CaricaDati("tipoanagrafica", " IdTipoAnagrafica, TipoAnagrafe, IDConto, IdGruppo", "12, 'Beneficiario', 0, 0")
        CaricaDati("tipoanagrafica", " IdTipoAnagrafica, TipoAnagrafe, IDConto, IdGruppo", "13, 'Utenti', 0, 37001")
        ' Currency ids are 1001, 1002, 1003 and 1008, so they are not contiguous. 1001 is the id
        ' the Progetti rows and ValutaMain refer to.
        CaricaDati("valute", " Id, Descrizione", "1001, 'Euro'")
        CaricaDati("valute", " Id, Descrizione", "1002, 'GBP'")
        CaricaDati("valute", " Id, Descrizione", "1003, 'Usd'")
        CaricaDati("valute", " Id, Descrizione", "1008, 'CHF'")
        ' A single row with Id 1 whose IdValutaMain 1001 points to the 'Euro' row just inserted.
        CaricaDati("ValutaMain", " Id, IdValutaMain, IE", "1,1001,1")

        ' The IvaSezionale rows are written as upserts. A keyset cursor with pessimistic locking
        ' allows editing, and AddNew runs only when no row with that id exists, so a rerun
        ' overwrites rows 1 and 2 instead of adding them again.
        With rrcd1
            .Open("Select * from IvaSezionale where id = 1", cn_Synchro, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF Then .AddNew()
            .Fields("id").Value = 1
            .Fields("idSede").Value = 1
            ' Date fields here receive text in day/month/year form (31 December 2020), unlike the
            ' year-month-day CONVERT literals used for Progetti above.
            .Fields("UltimaDataAcquisti").Value = "31/12/2020"
            .Fields("UltimaDataVendite").Value = "31/12/2020"
            .Fields("UltimaFatturaAcquisti").Value = 0
            .Fields("UltimaResoAcquisti").Value = 0
            .Fields("UltimaDataAcquistiR").Value = "31/12/2020"
            .Fields("UltimaDataVenditeR").Value = "31/12/2020"
            .Fields("Liquidazione").Value = 1
            .Fields("Intra").Value = False
            .Fields("Descrizione").Value = "Sezionale 1"
            .Fields("UltimaDataCorrispettiviV").Value = "31/12/2020"
            .Fields("UltimaDataCorrispettiviR").Value = "31/12/2020"
            .Fields("AreaAttivita").Value = "Attività Accessorie"
            ' Update writes the new or edited row. Close is required before the same recordset
            ' object can be opened again for id 2, since ADO refuses to open a recordset that is
            ' already open.
            .Update()
            .Close()

            .Open("Select * from IvaSezionale where id = 2", cn_Synchro, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF Then .AddNew()
            .Fields("id").Value = 2
            .Fields("idSede").Value = 1
            .Fields("UltimaDataAcquisti").Value = "31/12/2020"
            .Fields("UltimaDataVendite").Value = "31/12/2020"
            .Fields("UltimaFatturaAcquisti").Value = 0
            .Fields("UltimaResoAcquisti").Value = 0
            .Fields("UltimaDataAcquistiR").Value = "31/12/2020"
            .Fields("UltimaDataVenditeR").Value = "31/12/2020"
            .Fields("Liquidazione").Value = 1
            ' Row 2 differs from row 1 only in id, Intra set True, Descrizione and AreaAttivita;
            ' every other field gets the same starting value.
            .Fields("Intra").Value = True
            .Fields("Descrizione").Value = "Sezionale 1 INTRA STAT"
            .Fields("UltimaDataCorrispettiviV").Value = "31/12/2020"
            .Fields("UltimaDataCorrispettiviR").Value = "31/12/2020"
            .Fields("AreaAttivita").Value = "Attività Accessorie - INTRA STAT"
            .Update()
            ' The recordset is left closed after this. The counter reset below goes through
            ' cn_Synchro.Execute and touches all IvaSezionale rows, including fields such as
            ' UltimaFatturavendite that neither row above sets.
            .Close()
        End With

        'ora azzero le ultime fatture att e pass in caso ripetessi il programma
        cn_Synchro.Execute("update IVASezionale Set UltimaFatturavendite=0, UltimaResiVendite = 0, UltimoProgressivoAcquisti = 0, UltimoProgressivoVendite = 0, " & _
                            " ImportoDefinitivo1 = 0, ImportoDefinitivo2 = 0, ImportoDefinitivo3 = 0," & _
                            " ImportoDefinitivo4 = 0, ImportoDefinitivo5 = 0, ImportoDefinitivo6 = 0," & _
                            " ImportoDefinitivo7 = 0, ImportoDefinitivo8 = 0, ImportoDefinitivo9 = 0," & _
                            " ImportoDefinitivo10 = 0, ImportoDefinitivo11 = 0, ImportoDefinitivo12 = 0, ImportoDefinitivoAnno = 0," & _
                            " UltimaPaginaAcquisti = 0, UltimaPaginaVendite = 0, UltimoCorrispVendite = 0")

    End Sub


End Module
