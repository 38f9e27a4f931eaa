Partial Module InserisciValoriDiBase
    ' Base values of a new company database, loaded by Sp_CreaTabelle on cn_Synchro.
    ' The rows that TeldaRio's code names (datiGenerali ids 8, 9 and 15, the IdGruppo values used by
    ' CaricaStartTabelleBase, the natures "Patrimonio Attivo", "Patrimonio Passivo", "Oneri" and
    ' "Proventi", the five balance areas, the instalment tables of ElencoFilesScadenze) follow the
    ' code. The rest (the chart of accounts, the balance-sheet lines, payment terms, VAT treatments,
    ' municipalities) is a SMALL SAMPLE, not a complete data set: an installation loads its own.

    ''' <summary>One CaricaDati call for each row: every row holds the literals of Campi.</summary>
    Private Sub CaricaRighe(ByVal Tabella As String, ByVal Campi As String, ByVal ParamArray Righe() As String)
        Dim Riga As String
        For Each Riga In Righe
            CaricaDati(Tabella, Campi, Riga)
        Next
    End Sub

    ''' <summary>Chart of accounts and balance-sheet structures (sample).</summary>
    Public Sub CaricaStartBilanci()
        Dim Tabella As String

        ' The nature of an account (IDMacro of Gruppicoge, Conti and Partitadoppia; IDMacroContiCoge of
        ' OrdineBilancio and GruppiCogeRiclCee, which the code joins to it) as the entry, VAT, asset,
        ' budget, closing and movements code reads it: 1 assets (fixed assets IdMacro=1), 2 liabilities,
        ' 3 income, 5 costs ("idmacro=3"/"idmacro=5" are the project accounts, the rest the groups),
        ' 4 memorandum accounts, 6 closing and opening. OrdineBilancio.IDMacro (its identity) equals it too;
        ' Ordine is the place in the printed balance.
        CaricaRighe("OrdineBilancio", "Natura, IDMacroContiCoge, Ordine", _
            "'Patrimonio Attivo', 1, 1", "'Patrimonio Passivo', 2, 2", "'Proventi', 3, 3", "'Conti d''ordine', 4, 5", _
            "'Oneri', 5, 4", "'Chiusura e apertura', 6, 6")

        ' Civil-code classification; IdNum follows this order (1 to 16) and Gruppicoge.IDBilCee points to it.
        CaricaRighe("GruppiCogeRiclCee", "IDMacro, IDMacroContiCoge, IdCodice, IdGroup, IdGruppoC, Ordine, Ledger, Master, Conto", _
            "1, 1, 'B.II', 'B.II', 'B.II', 1, 'Attivo', 'B) Immobilizzazioni', 'II - Immobilizzazioni materiali'", _
            "1, 1, 'C.II', 'C.II', 'C.II', 2, 'Attivo', 'C) Attivo circolante', 'II - Crediti'", _
            "1, 1, 'C.IV', 'C.IV', 'C.IV', 3, 'Attivo', 'C) Attivo circolante', 'IV - Disponibilità liquide'", _
            "2, 2, 'A.', 'A.', 'A.', 1, 'Passivo', 'A) Patrimonio netto', 'Patrimonio netto'", _
            "2, 2, 'B.', 'B.', 'B.', 2, 'Passivo', 'B) Fondi per rischi e oneri', 'Fondi per rischi e oneri'", _
            "2, 2, 'D.', 'D.', 'D.', 3, 'Passivo', 'D) Debiti', 'Debiti'", _
            "3, 3, 'A.1', 'A.1', 'A.1', 1, 'Conto economico', 'A) Valore della produzione', '1) Ricavi delle vendite e delle prestazioni'", _
            "3, 3, 'A.5', 'A.5', 'A.5', 2, 'Conto economico', 'A) Valore della produzione', '5) Altri ricavi e proventi'", _
            "5, 5, 'B.07', 'B.07', 'B.07', 1, 'Conto economico', 'B) Costi della produzione', '7) Per servizi'", _
            "5, 5, 'B.09.a', 'B.09.a', 'B.09.a', 2, 'Conto economico', 'B) Costi della produzione', '9.a) Salari e stipendi'", _
            "5, 5, 'B.09.c', 'B.09.c', 'B.09.c', 3, 'Conto economico', 'B) Costi della produzione', '9.c) Trattamento di fine rapporto'", _
            "5, 5, 'C.17', 'C.17', 'C.17', 4, 'Conto economico', 'C) Proventi e oneri finanziari', '17) Interessi e altri oneri finanziari'", _
            "4, 4, 'Z.99', 'Z.99', 'Z.99', 3, 'Conti d''ordine', 'Conti d''ordine', 'Conti d''ordine'", _
            "6, 6, 'Z.99', 'Z.99', 'Z.99', 4, 'Chiusura', 'Chiusura e apertura', 'Conti d''ordine - Chiusura e apertura'", _
            "5, 5, 'C.17.bis', 'C.17.bis', 'C.17.bis', 5, 'Conto economico', 'C) Proventi e oneri finanziari', '17-bis) Utili e perdite su cambi'", _
            "5, 5, 'B.10', 'B.10', 'B.10', 6, 'Conto economico', 'B) Costi della produzione', '10) Ammortamenti e svalutazioni'")

        ' The five areas of the ETS management report, in the order of Settori and of projects 101-105.
        CaricaRighe("BilancioAreeAttETS", "IdTipo, IdArea, Capitolo, DescrArea", _
            "1, 1, 'A', 'Attività di interesse generale'", "1, 2, 'B', 'Attività diverse'", "1, 3, 'C', 'Raccolta fondi'", _
            "1, 4, 'D', 'Attività finanziarie e patrimoniali'", "1, 5, 'E', 'Di supporto generale'")
        ' The sections of the mission report (RelazioneMissione reads them by IdTipo 1-24 and copies them to each year).
        CaricaRighe("BilancioRelazioneDiMissione", "IdTipo, Descrizione", _
            "1, '1) Informazioni generali sull''ente'", "2, '2) Dati sugli associati e sulle attività svolte nei loro confronti'", _
            "3, '3) Criteri applicati nella valutazione delle voci di bilancio'", "4, '4) Movimenti delle immobilizzazioni'", _
            "5, '5) Costi di impianto e di ampliamento, di sviluppo'", "6, '6) Crediti e debiti di durata residua superiore a cinque anni'", _
            "7, '7) Ratei, risconti e altri fondi'", "8, '8) Movimentazioni delle voci del patrimonio netto'", _
            "9, '9) Fondi vincolati'", "10, '10) Debiti per erogazioni liberali condizionate'", _
            "11, '11) Componenti del rendiconto gestionale per attività'", "12, '12) Erogazioni liberali ricevute'", _
            "13, '13) Numero medio dei dipendenti e dei volontari'", "14, '14) Compensi agli organi'", _
            "15, '15) Patrimoni destinati a uno specifico affare'", "16, '16) Operazioni con parti correlate'", _
            "17, '17) Proposta di destinazione dell''avanzo'", "18, '18) Situazione dell''ente e andamento della gestione'", _
            "19, '19) Evoluzione prevedibile della gestione'", "20, '20) Modalità di perseguimento delle finalità statutarie'", _
            "21, '21) Attività diverse e loro carattere secondario'", "22, '22) Costi e proventi figurativi'", _
            "23, '23) Differenza retributiva tra lavoratori dipendenti'", "24, '24) Raccolte pubbliche di fondi'")
        CaricaRighe("AreeBilanci", "IdAreaBil, Descrizione", _
            "1, 'Attività di interesse generale'", "2, 'Attività diverse'", "3, 'Raccolta fondi'", _
            "4, 'Attività finanziarie e patrimoniali'", "5, 'Di supporto generale'")

        ' IdQuadro 1-2 balance sheet; 3 and 5 revenues and costs split by area, 4 and 6 without area. A group's
        ' IdMacro is its quadro (Classificazione_coge), and the statements put quadri 3-4 on the income side.
        CaricaRighe("BilancioQuadriETS", "Id, IdModello, DescrModello, IdQuadro, Quadro, Modello", _
            "1, 1, 'Modello A', 1, 'Attivo', 'Stato patrimoniale'", "2, 1, 'Modello A', 2, 'Passivo', 'Stato patrimoniale'", _
            "3, 2, 'Modello B', 3, 'Ricavi, rendite e proventi', 'Rendiconto gestionale'", "4, 2, 'Modello B', 4, 'Proventi non ripartiti', 'Rendiconto gestionale'", _
            "5, 2, 'Modello B', 5, 'Costi e oneri', 'Rendiconto gestionale'", "6, 2, 'Modello B', 6, 'Costi e oneri non ripartiti', 'Rendiconto gestionale'")

        ' Lines of the ETS statements; Gruppicoge.IDBilETS points to Id. Fixed assets keep their sub-level
        ' (B.II.3), which the mission report's section 4 filters (B.I%.%). The Conn copy is the one the
        ' views and TeldaRio's balance jobs read. A cost or income line serves every area (its code
        ' comes from the project's area), so its heading names no area.
        For Each Tabella In New String() {"BilancioRiclETS", "BilancioRiclETSConn"}
            CaricaRighe(Tabella, "Id, IdModello, IdQuadro, IdArea, Par1, Par2, IdGruppi, Mastro, Conto, NomeConto", _
                "1, 1, 1, 0, 'B', 'II', 'B.II.3', 'B) Immobilizzazioni', 'II - Immobilizzazioni materiali', '3) Attrezzature'", _
                "2, 1, 1, 0, 'C', 'II', 'C.II', 'C) Attivo circolante', 'II - Crediti', 'Crediti'", _
                "3, 1, 1, 0, 'C', 'IV', 'C.IV', 'C) Attivo circolante', 'IV - Disponibilità liquide', 'Disponibilità liquide'", _
                "4, 1, 2, 0, 'A', 'IV', 'A.IV', 'A) Patrimonio netto', 'IV - Avanzo/disavanzo d''esercizio', 'Avanzo/disavanzo d''esercizio'", _
                "5, 1, 2, 0, 'B', '', 'B.', 'B) Fondi per rischi e oneri', 'Fondi per rischi e oneri', 'Fondi per rischi e oneri'", _
                "6, 1, 2, 0, 'D', '', 'D.', 'D) Debiti', 'Debiti', 'Debiti'", _
                "7, 2, 5, 1, 'A', '2', 'A.2', 'Costi e oneri', '2) Servizi', 'Servizi'", _
                "8, 2, 5, 1, 'A', '4', 'A.4', 'Costi e oneri', '4) Personale', 'Personale'", _
                "9, 2, 6, 0, 'D', '1', 'D.1', 'D) Costi e oneri da attività finanziarie e patrimoniali', '1) Su rapporti bancari', 'Oneri finanziari'", _
                "10, 2, 3, 2, 'B', '2', 'B.2', 'Ricavi, rendite e proventi', '2) Ricavi per prestazioni e cessioni', 'Ricavi per prestazioni e cessioni'", _
                "11, 2, 4, 0, 'E', '', 'E.', 'Avanzo/disavanzo d''esercizio', 'Avanzo/disavanzo d''esercizio', 'Avanzo/disavanzo d''esercizio'", _
                "12, 2, 5, 1, 'A', '5', 'A.5', 'Costi e oneri', '5) Ammortamenti', 'Ammortamenti'")
        Next
        ' The code of each cost and revenue line (quadri 3 and 5) in each of the five areas: the views
        ' of the ETS statements reach it from BilancioRiclETSConn.IdEcon and the project's area. A project's
        ' depreciation accounts take the x.5 code ("5) Ammortamenti") that the asset entry's charge list reads.
        cn_Synchro.Execute("UPDATE BilancioRiclETSConn SET IdEcon = Id WHERE IdQuadro IN (3, 5)")
        CaricaRighe("BilRendicontoGestionaleConn", "IdEcon, NomeConto, IdGruppi_1, NomeConto_1, IdGruppi_2, NomeConto_2, IdGruppi_3, NomeConto_3, IdGruppi_4, NomeConto_4, IdGruppi_5, NomeConto_5", _
            "7, 'Servizi', 'A.2', 'Servizi', 'B.2', 'Servizi', 'C.2', 'Servizi', 'D.2', 'Servizi', 'E.2', 'Servizi'", _
            "8, 'Personale', 'A.4', 'Personale', 'B.4', 'Personale', 'C.4', 'Personale', 'D.4', 'Personale', 'E.4', 'Personale'", _
            "12, 'Ammortamenti', 'A.5', 'Ammortamenti', 'B.5', 'Ammortamenti', 'C.5', 'Ammortamenti', 'D.5', 'Ammortamenti', 'E.5', 'Ammortamenti'", _
            "10, 'Ricavi per prestazioni e cessioni', 'A.2', 'Ricavi per prestazioni e cessioni', 'B.2', 'Ricavi per prestazioni e cessioni', 'C.2', 'Ricavi per prestazioni e cessioni', 'D.2', 'Ricavi per prestazioni e cessioni', 'E.2', 'Ricavi per prestazioni e cessioni'")

        ' Groups of the chart of accounts: every IdGruppo that CaricaStartTabelleBase names, plus cash,
        ' bank, assets and the usual costs. IdGruppo is IdNum * 1000 + site 1 and BudgetItem is
        ' Category.Number.Number1 padded to TabellaUilityConti's lengths, as Classificazione_coge builds them.
        cn_Synchro.Execute("SET IDENTITY_INSERT Gruppicoge ON")
        CaricaRighe("Gruppicoge", "IdNum, IDGruppo, IDMacro, IdGruppi, IDBilCee, IDBilETS, IDAreaBil, Category, Number, Number1, BudgetItem, Gruppi, Sottogruppi, Dettagli", _
            "10, 10001, 1, 'B.II.3', 1, 1, 0, '01', 1, 1, '01.01.0001', 'Immobilizzazioni', 'Immobilizzazioni materiali', 'Attrezzature'", _
            "20, 20001, 1, 'B.II.3', 1, 1, 0, '01', 2, 1, '01.02.0001', 'Immobilizzazioni', 'Fondi ammortamento', 'Fondo amm. attrezzature'", _
            "15, 15001, 1, 'C.II', 2, 2, 0, '02', 1, 1, '02.01.0001', 'Crediti', 'Crediti verso fornitori', 'Anticipi a fornitori esteri'", _
            "36, 36001, 1, 'C.II', 2, 2, 0, '02', 2, 1, '02.02.0001', 'Crediti', 'Crediti verso clienti', 'Clienti'", _
            "37, 37001, 1, 'C.II', 2, 2, 0, '02', 3, 1, '02.03.0001', 'Crediti', 'Crediti verso utenti', 'Utenti'", _
            "38, 38001, 1, 'C.II', 2, 2, 0, '02', 6, 1, '02.06.0001', 'Crediti', 'Crediti tributari', 'Iva acquisti'", _
            "41, 41001, 1, 'C.II', 2, 2, 0, '02', 4, 1, '02.04.0001', 'Crediti', 'Crediti per liberalità', 'Donatori privati'", _
            "42, 42001, 1, 'C.II', 2, 2, 0, '02', 5, 1, '02.05.0001', 'Crediti', 'Crediti verso enti finanziatori', 'Donor'", _
            "50, 50001, 1, 'C.IV', 3, 3, 0, '03', 1, 1, '03.01.0001', 'Disponibilità liquide', 'Cassa', 'Cassa contanti'", _
            "51, 51001, 1, 'C.IV', 3, 3, 0, '03', 2, 1, '03.02.0001', 'Disponibilità liquide', 'Banche', 'Banca c/c'", _
            "77, 77001, 2, 'A.', 4, 4, 2, '04', 1, 1, '04.01.0001', 'Patrimonio netto', 'Avanzo/disavanzo d''esercizio', 'Avanzo attività diverse'", _
            "78, 78001, 2, 'A.', 4, 4, 4, '04', 2, 1, '04.02.0001', 'Patrimonio netto', 'Avanzo/disavanzo d''esercizio', 'Avanzo da sopravvenienze'", _
            "79, 79001, 2, 'A.', 4, 4, 1, '04', 3, 1, '04.03.0001', 'Patrimonio netto', 'Avanzo/disavanzo d''esercizio', 'Avanzo attività di interesse generale'", _
            "80, 80001, 2, 'A.', 4, 4, 3, '04', 4, 1, '04.04.0001', 'Patrimonio netto', 'Avanzo/disavanzo d''esercizio', 'Avanzo raccolta fondi'", _
            "88, 88001, 2, 'D.', 6, 6, 0, '05', 1, 1, '05.01.0001', 'Debiti', 'Debiti verso istituti di previdenza', 'INPS'", _
            "90, 90001, 2, 'D.', 6, 6, 0, '05', 2, 1, '05.02.0001', 'Debiti', 'Debiti verso dipendenti e collaboratori', 'Dipendenti e collaboratori'", _
            "91, 91001, 2, 'D.', 6, 6, 0, '05', 3, 1, '05.03.0001', 'Debiti', 'Debiti verso dipendenti e collaboratori', 'Personale locale'", _
            "103, 103001, 2, 'D.', 6, 6, 0, '05', 4, 1, '05.04.0001', 'Debiti', 'Debiti verso fornitori', 'Fornitori'", _
            "104, 104001, 2, 'D.', 6, 6, 0, '05', 5, 1, '05.05.0001', 'Debiti', 'Debiti verso fornitori', 'Consulenti'", _
            "107, 107001, 2, 'D.', 6, 6, 0, '05', 6, 1, '05.06.0001', 'Debiti', 'Debiti verso associati', 'Soci'", _
            "108, 108001, 2, 'D.', 6, 6, 0, '05', 7, 1, '05.07.0001', 'Debiti', 'Debiti verso volontari', 'Volontari'", _
            "116, 116001, 2, 'D.', 6, 6, 0, '05', 8, 1, '05.08.0001', 'Debiti', 'Debiti tributari', 'Ritenute collaborazioni'", _
            "118, 118001, 2, 'D.', 6, 6, 0, '05', 9, 1, '05.09.0001', 'Debiti', 'Debiti tributari', 'Iva vendite'", _
            "164, 164001, 2, 'B.', 5, 5, 0, '06', 1, 1, '06.01.0001', 'Fondi', 'Fondi per rischi e oneri', 'Fondo rischi su cambi'", _
            "200, 200001, 2, 'A.', 4, 4, 0, '04', 5, 1, '04.05.0001', 'Patrimonio netto', 'Avanzo/disavanzo d''esercizio', 'Avanzo d''esercizio dell''ente'", _
            "129, 129001, 3, 'A.1', 7, 10, 2, '07', 1, 1, '07.01.0001', 'Proventi', 'Ricavi per prestazioni e cessioni', 'Vendite'", _
            "132, 132001, 3, 'A.5', 8, 10, 2, '07', 2, 1, '07.02.0001', 'Proventi', 'Altri ricavi', 'Spese di incasso'", _
            "201, 201001, 3, 'A.5', 8, 10, 2, '07', 3, 1, '07.03.0001', 'Proventi', 'Altri ricavi', 'Spese di spedizione'", _
            "203, 203001, 3, 'A.5', 8, 10, 2, '07', 4, 1, '07.04.0001', 'Proventi', 'Altri ricavi', 'Spese addebitate in fattura'", _
            "150, 150001, 5, 'B.07', 9, 7, 1, '08', 1, 1, '08.01.0001', 'Oneri', 'Servizi', 'Consulenze'", _
            "160, 160001, 5, 'B.09.a', 10, 8, 1, '08', 2, 1, '08.02.0001', 'Oneri', 'Personale', 'Salari e stipendi'", _
            "182, 182001, 5, 'C.17.bis', 15, 9, 4, '08', 3, 1, '08.03.0001', 'Oneri', 'Oneri finanziari', 'Differenze di cambio'", _
            "168, 168001, 5, 'B.10', 16, 12, 1, '08', 4, 1, '08.04.0001', 'Oneri', 'Ammortamenti', 'Ammortamenti'", _
            "184, 184001, 6, 'Z.99', 14, 11, 0, '09', 1, 1, '09.01.0001', 'Chiusura', 'Risultato d''esercizio', 'Utile esercizio (conto economico)'", _
            "193, 193001, 6, 'Z.99', 14, 11, 0, '09', 2, 1, '09.02.0001', 'Chiusura', 'Chiusura e apertura', 'Chiusura conti economici'", _
            "194, 194001, 6, 'Z.99', 14, 11, 0, '09', 3, 1, '09.03.0001', 'Chiusura', 'Chiusura e apertura', 'Chiusura conti patrimoniali'", _
            "195, 195001, 6, 'Z.99', 14, 11, 0, '09', 4, 1, '09.04.0001', 'Chiusura', 'Chiusura e apertura', 'Apertura conti patrimoniali'")
        cn_Synchro.Execute("SET IDENTITY_INSERT Gruppicoge OFF")
    End Sub

    ''' <summary>The other lookup tables TeldaRio's jobs read.</summary>
    Public Sub CaricaStartAltreTabelle()
        ' Switches read by id (Avvio_1 Load, F_UsaPrevisionali, F_UsaCaEconomico), all off.
        CaricaRighe("DatiGenerali", "Id, Descrizione, Contatore", _
            "8, 'Gestione Note di Debito', 0", "9, 'Usa Previsionali', 0", "15, 'Usa C/Transitorio Economico', 0")

        ' Sede 1 is the one the projects, the VAT registers and Id_sedeGlobale use; IdStato 1 is Italy.
        CaricaRighe("ElencoSedi", "IdSede, Città, IdStato", "1, 'Sede principale', 1")

        ' The instalment tables CalcolaScadenziario reads by name.
        Dim Nome As String
        For Each Nome In New String() {"AltriPagamenti", "AltriDebitiPagamenti", "BudgetPagamenti", "F24Pagamenti", "FornitoriAcquistiPagamenti", _
                "FornitoriPagamenti", "PortafoglioSbf", "PortafoglioCrediti", "MutuiRate", "ClientiIncassi", "BudgetVenditeIncassi", _
                "ScadenzeIncassi", "ProgettiDettaglioImmobilizziPagamenti", "ProventiForfait", "ProventiPartners", "ProventiRicavi"}
            CaricaDati("ElencoFilesScadenze", "Descrizione", "'" & Nome & "'")
        Next

        ' Payment terms (sample). Scadenza1..2 are days from the start date.
        CaricaRighe("CondizioniPagamentoDecorrenza", "Descrizione, GiornoScadenza, GiornoScadenza1, GiornoScadenza2, GiornoScadenza3, mese1, mese2, mese3", _
            "'Data fattura', 0, 0, 0, 0, 0, 0, 0", "'Fine mese', 31, 0, 0, 0, 0, 0, 0")
        CaricaRighe("CondizioniPagamentoTipoIncasso", "Descrizione", "'Rimessa diretta'", "'Ri.Ba.'", "'Bonifico'")
        CaricaRighe("CondizioniPagamento", "Descrizione, NRrate, IDDecorrenza, Scadenza1, Scadenza2, IdTipoRimessa", _
            "'Rimessa diretta', '1', 1, 0, NULL, 1", "'Bonifico 30 gg data fattura', '1', 1, 30, NULL, 3", _
            "'Bonifico 60 gg data fattura', '1', 1, 60, NULL, 3", "'Ri.Ba. 30/60 gg fine mese', '2', 2, 30, 60, 2")

        ' VAT treatments (sample). Tipo joins IvaTipoTrattamento; IdNum 1 is the document total row (TraIva = 1).
        ' Tipo as the registers read it: 1 total, 2 taxable, 6 not deductible, 7 partly deductible (rate in
        ' Aliquota), 3 not taxable, 4 exempt, 5 outside the scope (the article's number in Articolo, which
        ' invoice entry shows and stores as the line's Aliquota, "Aliquota o Art. L.633").
        ' DetrazioneIva marks VAT that is not deductible (I_TrattamentoIva's "Iva Non Deducibile"); QuotaDetrazione is the deductible %.
        ' Type 6's description heads the year register's totals of types 6 and 7, in a column of 18 characters.
        CaricaRighe("IvaTipoTrattamento", "Sigla, Tipo, Descrizione, DetrazioneIva", _
            "'TOT', 1, 'Totale documento', 0", "'I', 2, 'Imponibile', 0", "'NI', 3, 'Non imponibile', 0", _
            "'ES', 4, 'Esente', 0", "'FC', 5, 'Fuori campo IVA', 0", "'ND', 6, 'Imponibile indetr.', 1", _
            "'PD', 7, 'Imponibile parz. detr.', 0")
        CaricaRighe("IvaTrattamento", "Sigla, Tipo, Articolo, Aliquota, Descrizione, DetrazioneIva, QuotaDetrazione, Code", _
            "'TOT', 1, '0', 0, 'Totale documento', 0, 0, ''", "'22', 2, '0', 22, 'Iva 22%', 0, 100, ''", _
            "'10', 2, '0', 10, 'Iva 10%', 0, 100, ''", "'4', 2, '0', 4, 'Iva 4%', 0, 100, ''", _
            "'NI8', 3, '8', 0, 'Non imponibile art. 8', 0, 0, 'N3'", "'ES10', 4, '10', 0, 'Esente art. 10', 0, 0, 'N4'", _
            "'FC2', 5, '2', 0, 'Fuori campo art. 2', 0, 0, 'N2'")
        ' The VAT rows invoice entry posts: tipo 99 deductible, 98 non-deductible, 97 partly deductible
        ' (Tipo_Iva, Tipo_IvaND, Tipo_IvaPD), with IdNum equal to tipo, as I_Iva's "traiva > 97" reads them.
        CaricaRighe("IvaTipoTrattamento", "Sigla, Tipo, Descrizione, DetrazioneIva", "'IVAPD', 97, 'Iva parz. detraibile', 0", "'IVAND', 98, 'Iva non detraibile', 0", "'IVA', 99, 'Iva detraibile', 1")
        cn_Synchro.Execute("SET IDENTITY_INSERT IvaTrattamento ON")
        CaricaRighe("IvaTrattamento", "IdNum, Sigla, Tipo, Articolo, Aliquota, Descrizione, DetrazioneIva, QuotaDetrazione, Code", _
            "97, 'IVAPD', 97, '', 0, 'Iva parz. detraibile', 0, 0, ''", "98, 'IVAND', 98, '', 0, 'Iva non detraibile', 1, 0, ''", "99, 'IVA', 99, '', 0, 'Iva detraibile', 0, 100, ''")
        cn_Synchro.Execute("SET IDENTITY_INSERT IvaTrattamento OFF")
        ' The VAT accounts invoice entry needs (Avvio_Iva refuses it without them): id 1 purchases, id 2 sales, id 4 cash takings (F_GruppoIva).
        CaricaRighe("IvaTabellaContiUtili", "ID, Description, IDConto, IDGruppo", "1, 'Conto Iva Acquisti', 0, 38001", "2, 'Conto Iva Vendite', 0, 118001", "4, 'Conto Iva Corrispettivi', 0, 118001")
        CaricaRighe("IvaAliquotaStandard", "idtipo, aliquota, Sigla, detrazione", "2, 22, '22', 100", "2, 10, '10', 100", "2, 4, '4', 100")

        ' Roles of contacts and kinds of fixed assets (sample).
        CaricaRighe("Funzione", "DescrizioneFunzione", "'Presidente'", "'Direttore'", "'Amministrazione'", "'Coordinatore di progetto'")
        CaricaRighe("CespitiTipoBene", "ID, Descrizione", "1, 'Beni materiali'", "2, 'Beni immateriali'")
    End Sub

    ''' <summary>Italian municipalities for the registry form: the regional capitals only (sample).</summary>
    Public Sub CaricaStartComuni()
        Dim Riga As String
        ' IdStato keeps its default 1, Italy. COD_CAP is an int column, so leading zeros are not kept.
        For Each Riga In New String() {"'Roma', 'RM', 100", "'Milano', 'MI', 20100", "'Napoli', 'NA', 80100", "'Torino', 'TO', 10100", _
                "'Palermo', 'PA', 90100", "'Genova', 'GE', 16100", "'Bologna', 'BO', 40100", "'Firenze', 'FI', 50100", _
                "'Bari', 'BA', 70100", "'Venezia', 'VE', 30100", "'Trieste', 'TS', 34100", "'Perugia', 'PG', 6100", _
                "'Cagliari', 'CA', 9100", "'Ancona', 'AN', 60100", "'Trento', 'TN', 38100", "'Bolzano', 'BZ', 39100", _
                "'Aosta', 'AO', 11100", "'Potenza', 'PZ', 85100", "'Campobasso', 'CB', 86100", "'Catanzaro', 'CZ', 88100", _
                "'L''Aquila', 'AQ', 67100"}
            CaricaDatiComuni("Comuni", "DES_COMUNE, DES_PROVIN, COD_CAP", Riga)
        Next
    End Sub

End Module
