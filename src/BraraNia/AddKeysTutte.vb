''' <summary>
''' Builds and maintains the physical keys and indexes of a SQL Server database through the shared
''' connection cn, by assembling DDL text in the shared sql variable and running it.
''' AggiungiClustered goes through a fixed list of tables. It calls AddKey to add clustered primary
''' keys and Add_Index to add single-column nonclustered indexes, and it absorbs every failure so
''' that one bad table never stops the run. RebuildeKeys and DeleteKeys each go through a second
''' fixed list of index and table pairs, rebuilding or dropping each one, and log any failing
''' statement before moving on. The two helpers also show the current database, table and column on
''' the Avvio form as progress.
''' </summary>
Module AddKeysTutte

    ''' <summary>
    ''' Adds a clustered primary key named PK_ plus the table name on one column. For example,
    ''' AddKey("banche", "idBanca") sends ALTER TABLE [banche] WITH NOCHECK ADD CONSTRAINT
    ''' [PK_banche] PRIMARY KEY CLUSTERED ([idBanca]) followed by the option list. Any failure ends
    ''' the routine silently through ErroreKey. Failures include a missing table or column, a column
    ''' with duplicate or null values, or a table that already has a primary key or clustered index.
    ''' Because of that, running it again on a database that already has the key changes nothing.
    ''' </summary>
    Private Sub AddKey(ByRef Tabella As String, ByRef Chiave As String)
        ' Refresh repaints at once instead of waiting for the message loop. Without it the
        ' progress picture and label would stay unchanged until the whole batch of statements run
        ' on this thread had finished.
        Avvio.PictureBox2.Refresh()
        ' The label reads the database name, the table and the column separated by single spaces.
        ' For the banche call it shows the database name followed by "banche idBanca".
        Avvio.Label0.Text = nome_db & " " & Tabella & " " & Chiave
        Avvio.Label0.Refresh()

        ' The handler is set only after the form updates, so an error on the form is not caught
        ' here. It passes to the caller instead, and in AggiungiClustered that means the next call
        ' simply runs.
        On Error GoTo ErroreKey
        ' The table name is wrapped in square brackets so that names such as StagionalitàMesi, or
        ' names that clash with reserved words, are read as a single identifier. The name is
        ' pasted into the text as given, with no other escaping.
        sql = "ALTER TABLE [" & Tabella & "] WITH NOCHECK ADD"
        sql = sql + vbCrLf + " CONSTRAINT [PK_" & Tabella
        ' Like with a pattern that has no wildcard characters matches only that exact name,
        ' subject to the module's Option Compare setting. For this one table the constraint
        ' becomes [PK_GruppiCogeRiclCee_1] instead of [PK_GruppiCogeRiclCee]. Constraint names
        ' share one namespace per schema, so this name cannot clash with another object called
        ' PK_GruppiCogeRiclCee.
        If Tabella Like "GruppiCogeRiclCee" Then
            sql = sql + "_1"
        End If
        ' CLUSTERED makes the key the order in which the table's rows are stored. A table can hold
        ' only one clustered index and only one primary key, so this statement fails on a table
        ' that already has either one, and the failure ends quietly below.
        sql = sql + "] PRIMARY KEY  CLUSTERED"

        ' The column is bracketed the same way as the table. If the column does not exist under
        ' the database's collation rules, the statement fails and nothing is added.
        sql = sql + vbCrLf + " ([" & Chiave
        ' With IGNORE_DUP_KEY = OFF, existing duplicate values make the whole statement fail
        ' rather than being discarded. ON [PRIMARY] places the key in the PRIMARY filegroup. Row
        ' and page locks stay allowed, and automatic statistics updates stay on for the new index.
        sql = sql + "]) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON)  ON [PRIMARY]"
        ' The statement runs on the shared connection. Any error raised by the server jumps
        ' straight to ErroreKey, so the line after this one only runs on success.
        cn.Execute(sql)

        Exit Sub

' The handler holds no statements, so the error is dropped and the routine ends. The caller gets
' no sign of failure, which is what lets AggiungiClustered go through its long list in a single
' pass, whatever state each table is in.
ErroreKey:
    End Sub

    ''' <summary>
    ''' Creates a nonclustered index on one column and names the index after that column. For
    ''' example, Add_Index("conti", "IdConto") builds CREATE NONCLUSTERED INDEX [IdConto] ON [conti]
    ''' ([IdConto] Asc). Index names only need to be unique within their table, so the same name can
    ''' be used on several tables. The first attempt fails when an index with that name already
    ''' exists. Control then moves to Alternativa, which sends the same definition again with
    ''' DROP_EXISTING = ON so that the existing index is replaced.
    ''' </summary>
    Private Sub Add_Index(ByRef Tabella As String, ByRef Chiave As String)
        Avvio.PictureBox2.Refresh()
        Avvio.Label0.Text = nome_db & " " & Tabella & " " & Chiave
        Avvio.Label0.Refresh()

        ' Any error from the first attempt goes to Alternativa, not out to the caller. This
        ' includes a name that is already taken, a missing table or a missing column.
        On Error GoTo Alternativa

        ' The text starts empty and each piece begins with a line break. The extra whitespace does
        ' not change the statement, and it keeps the text readable if it shows up in an error
        ' message.
        sql = ""
        sql = sql & vbCrLf + " CREATE NONCLUSTERED INDEX [" & Chiave & "] ON [" & Tabella & "]"
        sql = sql & vbCrLf + " ("
        sql = sql & vbCrLf + "     [" & Chiave & "] Asc"
        sql = sql & vbCrLf + " ) "
        sql = sql & vbCrLf + " WITH (PAD_INDEX  = OFF, "
        sql = sql & vbCrLf + " STATISTICS_NORECOMPUTE  = OFF, "
        sql = sql & vbCrLf + " SORT_IN_TEMPDB = OFF, "
        sql = sql & vbCrLf + " IGNORE_DUP_KEY = OFF, "
        ' DROP_EXISTING = OFF makes the statement fail when the table already has an index with
        ' this name. That failure is the normal route to Alternativa on a database that has been
        ' processed before.
        sql = sql & vbCrLf + " DROP_EXISTING = OFF, "
        ' ONLINE = OFF builds the index offline, so the table is locked against other work until
        ' the build finishes. SORT_IN_TEMPDB = OFF does the sort inside the user database rather
        ' than in tempdb.
        sql = sql & vbCrLf + " ONLINE = OFF, "
        sql = sql & vbCrLf + " ALLOW_ROW_LOCKS  = ON, "
        sql = sql & vbCrLf + " ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]"
        ' On success the index exists and the routine leaves through Exit Sub without reaching the
        ' second attempt.
        cn.Execute(sql)

        Exit Sub


' This block runs only after the first statement has failed, and it rebuilds the same text with
' one option changed. An error raised while a handler is running is not caught by that same
' handler, so a failure here travels back to the caller. AggiungiClustered's On Error Resume Next
' then moves on to its next call. If the first attempt failed because the table or column is
' missing, this attempt fails too, because DROP_EXISTING = ON needs an index to replace.
' Add_Index("CambiDiretti", "Fine") on a database without that table is an example: it fails twice
' and changes nothing.
Alternativa:

        sql = ""
        sql = sql & vbCrLf + " CREATE NONCLUSTERED INDEX [" & Chiave & "] ON [" & Tabella & "]"
        sql = sql & vbCrLf + " ("
        sql = sql & vbCrLf + "     [" & Chiave & "] Asc"
        sql = sql & vbCrLf + " ) "
        sql = sql & vbCrLf + " WITH (PAD_INDEX  = OFF, "
        sql = sql & vbCrLf + " STATISTICS_NORECOMPUTE  = OFF, "
        sql = sql & vbCrLf + " SORT_IN_TEMPDB = OFF, "
        sql = sql & vbCrLf + " IGNORE_DUP_KEY = OFF, "
        ' DROP_EXISTING = ON drops the existing index of the same name and builds it again from
        ' this definition in one step. After this, the index is a single ascending nonclustered
        ' index on the named column, whatever shape it had before.
        sql = sql & vbCrLf + " DROP_EXISTING = ON, "
        sql = sql & vbCrLf + " ONLINE = OFF, "
        sql = sql & vbCrLf + " ALLOW_ROW_LOCKS  = ON, "
        sql = sql & vbCrLf + " ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]"
        ' This is the last statement of the routine. On success it falls straight through to End
        ' Sub.
        cn.Execute(sql)

    End Sub

    ''' <summary>
    ''' Adds the primary keys first and the secondary indexes after them. When a clustered index is
    ''' created on a table that already has nonclustered indexes, SQL Server rebuilds all of those
    ''' indexes. Putting the keys first means each index is built once, against the final clustered
    ''' key. The calls do not depend on each other, so one that fails leaves all the others to run
    ''' as usual.
    ''' </summary>
    Public Sub AggiungiClustered()
        ' Resume Next catches everything that gets out of the helpers. That includes errors from
        ' the second attempt in Add_Index and errors on the form, and in each case execution
        ' carries on with the next call instead of stopping.
        On Error Resume Next


        ' Each AddKey call names a table and the column that becomes its clustered primary key.
        ' Spellings such as idNum and IdNum only match the same column under a case-insensitive
        ' collation. Under a case-sensitive one, a mismatch makes that call fail quietly.
        AddKey("AbilitazioneAccessi", "idNum")

        AddKey("AreaBilOng", "IdNum")
        AddKey("AreaBilProgetti", "IdNum")
        AddKey("AreeBilanci", "IdNum")
        AddKey("AreeProgetti", "IdNum")
        AddKey("banche", "idBanca")
        AddKey("BilancioRiassuntoMcs", "ID")
        AddKey("BilancioRiassuntoMcsDettagliato", "ID")
        AddKey("BolleDettaglio", "idNum")
        AddKey("BolleIntestazione", "idNum")
        AddKey("BollePiede", "idNum")
        AddKey("BudgetVenditeIncassi", "ID")
        AddKey("BudgetVenditeMensili", "IDDebito")
        AddKey("cambi", "ID")
        AddKey("CambiInfoEuro", "idNum")
        AddKey("CambiUic", "idNum")
        AddKey("Cespiti", "idNum")
        AddKey("CespitiAmmortamenti", "idNum")
        AddKey("CespitiConservazione", "IdNum")
        AddKey("CespitiGareOfferte", "idNum")
        AddKey("CespitiOfferte", "idNum")
        AddKey("CespitiProceduraAcquisti", "IdTipo")
        AddKey("CespitiTipoBene", "IdNum")
        AddKey("ClientiAnticipoFatture", "ID")
        AddKey("ClientiCrediti", "IdDebito")
        AddKey("ClientiFattureAnticipate", "idNum")
        AddKey("ClientiImpegniContatore", "idNum")
        AddKey("ClientiIncassi", "ID")
        AddKey("ClientiRateIncassi", "ID")
        AddKey("ClientiRiba", "ID")
        AddKey("ClientiRibaEmesse", "idNum")
        AddKey("CodiceRegione", "IdRegione")
        AddKey("comuni", "idNum")
        AddKey("CondizioniPagamento", "IDPagamento")
        AddKey("CondizioniPagamentoDecorrenza", "IDDecorrenza")
        AddKey("CondizioniPagamentoTipoIncasso", "IdTipoRimessa")
        AddKey("Contatti", "idNum")
        AddKey("contattidaelenco", "IDFunzione")
        AddKey("contattiIndAmm", "idNum")
        AddKey("contattiIndSped", "idNum")
        AddKey("contattiRinnovi", "idNum")
        AddKey("conti", "idNum")
        AddKey("ContiTitoli", "ID")
        AddKey("CoverList", "Id")
        AddKey("DateBilancio", "Id")
        AddKey("DatiAzienda", "ID")
        AddKey("Dodicesimi", "IdPeriodo")
        AddKey("ElaborazioniBilanci", "Id")
        AddKey("Elencocoordinamenti", "idNum")
        AddKey("ElencoTabelle", "idNum")
        AddKey("fatturaDescrizone", "idNum")
        AddKey("FatturaDettaglio", "idNum")
        AddKey("FatturaIntestazione", "idNum")
        AddKey("FatturaPiede", "idNum")
        AddKey("FattureTipi", "idNum")
        AddKey("FlagFatto", "ID")
        AddKey("FornitoriAcquisti", "IdDebito")
        AddKey("FornitoriAcquistiPagamenti", "ID")
        AddKey("FornitoriDebiti", "IdDebito")
        AddKey("FornitoriEmettiPagamenti", "idNum")
        AddKey("FornitoriImpegniContatore", "idNum")
        AddKey("FornitoriImpegniProgetti", "idNum")
        AddKey("FornitoriImpegniProgettiTesta", "idNum")
        AddKey("FornitoriImpegniSpesi", "idNum")
        AddKey("FornitoriPagamenti", "ID")
        AddKey("FornitoriPreparaPagamenti", "idNum")
        AddKey("FornitoriRatePagamenti", "ID")
        AddKey("funzione", "IdFunzione")
        AddKey("gruppicoge", "idNum")
        ' This call takes the _1 branch in AddKey, so the key on this table is named
        ' [PK_GruppiCogeRiclCee_1] while all the other tables get PK_ plus the table name.
        AddKey("GruppiCogeRiclCee", "idNum")
        AddKey("info_amministrative", "idInfoAmministrative")
        AddKey("IvaAliquotaStandard", "idNum")
        AddKey("IvaSezionale", "idNum")
        AddKey("IvaSezionaliSigle", "idNum")
        AddKey("IvaTabellaContiUtili", "idNum")
        AddKey("IvaTipoTrattamento", "idNum")
        AddKey("IvaTraCorrispettivi", "idNum")
        AddKey("IvaTrattamento", "idNum")
        AddKey("LiquidazioneIva", "idNum")
        AddKey("macroconticoge", "IDMacro")
        AddKey("Mutui", "Id")
        AddKey("MutuiRate", "idNum")
        AddKey("MutuiTipi", "idNum")
        AddKey("NaturaServizi", "idNum")
        AddKey("NotaDescrizone", "idNum")
        AddKey("NotaDettaglio", "idNum")
        AddKey("NotaIntestazione", "idNum")
        AddKey("NoteDiDebito", "idNum")
        AddKey("OrdineBilancio", "IDMacro")
        AddKey("OrdineDettaglio", "idNum")
        AddKey("ordineIntestazione", "idNum")
        AddKey("OrdinePiede", "idNum")
        AddKey("ParametriValoriStorici", "ID")
        AddKey("Partitadoppia", "IDTransazione")
        AddKey("partitadoppiaIntra", "IDTransazione")
        AddKey("Periodi", "idNum")
        AddKey("PortafoglioCrediti", "ID")
        AddKey("PortafoglioDisponibile", "ID")
        AddKey("PortafoglioSbf", "ID")
        AddKey("Previsionale", "idNum")
        AddKey("PrevisionaleAnno", "idNum")
        AddKey("progetti", "idNum")
        AddKey("RibaDistinte", "idNum")
        AddKey("RibaInsolute", "idNum")
        AddKey("risorse", "IDFornitore")
        AddKey("Scadenze", "ID")
        AddKey("ScadenziarioChiuso", "idNum")
        AddKey("settore", "idNum")
        AddKey("settori", "idSettore")
        AddKey("sottosettori", "IdSottoTipo")
        AddKey("StagionalitàMesi", "ID")
        AddKey("StampaIva", "ID")
        AddKey("StampaLgg", "ID")
        AddKey("stati", "IdStato")
        AddKey("valute", "idNum")

        ' From here on, each call adds one single-column index. A table that needs several lookup
        ' columns gets one index per column; BolleDettaglio, for example, gets nine separate
        ' indexes. A failing call only skips that single index, through the two-step retry in
        ' Add_Index and the Resume Next above.
        Add_Index("AreaBilOng", "IdAreaBil")
        Add_Index("AreaBilOng", "IdConto")
        Add_Index("AreaBilProgetti", "IdAreaBil")
        Add_Index("banche", "IDConto")
        Add_Index("banche", "idProgetto")
        Add_Index("BolleDettaglio", "IdArticolo")
        Add_Index("BolleDettaglio", "idBolla")
        Add_Index("BolleDettaglio", "idConto")
        Add_Index("BolleDettaglio", "IdFattura")
        Add_Index("BolleDettaglio", "IdFatturaDettaglio")
        Add_Index("BolleDettaglio", "idGruppo")
        Add_Index("BolleDettaglio", "IdOrdine")
        Add_Index("BolleDettaglio", "IdOrdineDettaglio")
        Add_Index("BolleDettaglio", "IdOrdineProgressivo")
        Add_Index("BolleIntestazione", "Idbolla")
        Add_Index("BolleIntestazione", "IdContatto")
        Add_Index("BolleIntestazione", "IdFattura")
        Add_Index("BolleIntestazione", "Idlistino")
        Add_Index("BolleIntestazione", "IdOrdine")
        Add_Index("BolleIntestazione", "IdTipoOrdine")
        Add_Index("BollePiede", "idBolla")
        Add_Index("BollePiede", "idConto")
        Add_Index("BollePiede", "idGruppo")
        Add_Index("BollePiede", "IdOrdine")
        Add_Index("BollePiede", "idOrdinepiede")
        Add_Index("cambi", "Fine")
        Add_Index("cambi", "Inizio")
        ' Some tables in this block are given indexes but no primary key in this routine. Examples
        ' are CambiDiretti, CambiUn, ControlloProceduraAcquisti, GruppiCogeRiclCeeNew,
        ' partitadoppiaExtra, tabellacontiutili and the tipo tables. Their indexes therefore do
        ' not wait on an AddKey call in the list above.
        Add_Index("CambiDiretti", "Fine")
        Add_Index("CambiInfoEuro", "Fine")
        Add_Index("CambiInfoEuro", "Inizio")
        Add_Index("CambiInfoEuro", "IsoValuta")
        Add_Index("CambiUic", "Fine")
        Add_Index("CambiUic", "Inizio")
        Add_Index("CambiUic", "IsoValuta")
        Add_Index("CambiUn", "Fine")
        Add_Index("Cespiti", "DataAcquisto")
        Add_Index("Cespiti", "IdCespite")
        Add_Index("Cespiti", "IDContatto")
        Add_Index("Cespiti", "IDConto")
        Add_Index("Cespiti", "IdField")
        Add_Index("Cespiti", "IdOrigine")
        Add_Index("Cespiti", "IdProgetto")
        Add_Index("Cespiti", "NumeroTransazione")
        Add_Index("CespitiAmmortamenti", "DataTransazione")
        Add_Index("CespitiAmmortamenti", "IdCespite")
        Add_Index("CespitiAmmortamenti", "IdProgetto")
        Add_Index("CespitiAmmortamenti", "NumeroTransazione")
        ' The primary key of CespitiConservazione is on IdNum, and this adds a separate
        ' nonclustered index on ID. The two are different columns, so the key and the index live
        ' side by side. progetti and valute are handled the same way further down.
        Add_Index("CespitiConservazione", "ID")
        Add_Index("CespitiGareOfferte", "Chiusa")
        Add_Index("CespitiGareOfferte", "DataAvvio")
        Add_Index("CespitiGareOfferte", "DataFine")
        Add_Index("CespitiGareOfferte", "IdCespite")
        Add_Index("CespitiGareOfferte", "IdTipoOfferta")
        Add_Index("CespitiGareOfferte", "IdValuta")
        Add_Index("CespitiGareOfferte", "Importo")
        Add_Index("CespitiOfferte", "DataApprovazione")
        Add_Index("CespitiOfferte", "DataOfferta")
        Add_Index("CespitiOfferte", "IdCespite")
        Add_Index("CespitiOfferte", "IDContatto")
        Add_Index("CespitiOfferte", "IdTipoOfferta")
        Add_Index("CespitiOfferte", "IdValuta")
        Add_Index("CespitiProceduraAcquisti", "ID")
        Add_Index("CespitiTipoBene", "ID")
        Add_Index("ClientiCrediti", "DataEmissione")
        Add_Index("ClientiCrediti", "DataRegistrazione")
        Add_Index("ClientiCrediti", "IDBanca")
        Add_Index("ClientiCrediti", "IDFornitore")
        Add_Index("ClientiCrediti", "IdPagamento")
        Add_Index("ClientiCrediti", "idTransazione")
        Add_Index("ClientiFattureAnticipate", "dataDistinta")
        Add_Index("ClientiFattureAnticipate", "IdFornitore")
        Add_Index("ClientiFattureAnticipate", "NumeroDistinta")
        Add_Index("ClientiImpegniContatore", "Anno")
        Add_Index("ClientiIncassi", "DataPagamento")
        Add_Index("ClientiIncassi", "DataPagato")
        Add_Index("ClientiIncassi", "IDBanca")
        Add_Index("ClientiIncassi", "IdData")
        Add_Index("ClientiIncassi", "IdDebito")
        Add_Index("ClientiIncassi", "IdFornitore")
        Add_Index("ClientiIncassi", "IDPagamento")
        Add_Index("ClientiIncassi", "idTransazione")
        Add_Index("ClientiRateIncassi", "DataPagato")
        Add_Index("ClientiRateIncassi", "IDBanca")
        Add_Index("ClientiRateIncassi", "IdDebito")
        Add_Index("ClientiRateIncassi", "IdFornitore")
        Add_Index("ClientiRateIncassi", "IdRata")
        Add_Index("ClientiRateIncassi", "IdTransazione")
        Add_Index("ClientiRiba", "IdFornitore")
        Add_Index("ClientiRiba", "IdScadenziario")
        Add_Index("ClientiRibaEmesse", "IdContatto")
        Add_Index("ClientiRibaEmesse", "IdRiba")
        Add_Index("comuni", "IdStato")
        Add_Index("CondizioniPagamento", "IdTipoRimessa")
        ' The key above was added to "Contatti" and these indexes go to "contatti". Under a
        ' case-insensitive collation both names reach the same table.
        Add_Index("contatti", "IdContatto")
        Add_Index("contatti", "IdStato")
        Add_Index("contatti", "IdTipoAnagrafica")
        Add_Index("contattidaelenco", "IDContatto")
        Add_Index("conti", "ContoReport")
        Add_Index("conti", "IdConto")
        ' conti is given one index on idgruppi and another on idGruppo. These are two separate
        ' columns, so the two indexes are both kept, each named after its own column.
        Add_Index("conti", "idgruppi")
        Add_Index("conti", "idGruppo")
        Add_Index("conti", "idMacro")
        Add_Index("conti", "IdProgetto")
        Add_Index("conti", "IDTitolo")
        Add_Index("conti", "Anno")
        Add_Index("ContiTitoli", "idProgetto")
        Add_Index("ContiTitoli", "idTitolo")
        Add_Index("ControlloProceduraAcquisti", "DutyDate")
        Add_Index("ControlloProceduraAcquisti", "IdConto")
        Add_Index("ControlloProceduraAcquisti", "IdFornitore")
        Add_Index("ControlloProceduraAcquisti", "IdProcedura")
        Add_Index("ControlloProceduraAcquisti", "IdValuta")
        Add_Index("FornitoriAcquisti", "IDFornitore")
        Add_Index("FornitoriAcquistiPagamenti", "IdDebito")
        Add_Index("FornitoriAcquistiPagamenti", "IdFornitore")
        Add_Index("FornitoriDebiti", "IDFornitore")
        Add_Index("FornitoriEmettiPagamenti", "Iddebito")
        Add_Index("FornitoriEmettiPagamenti", "IdFornitore")
        Add_Index("FornitoriEmettiPagamenti", "IdScadenziario")
        Add_Index("FornitoriEmettiPagamenti", "idTransazione")
        Add_Index("FornitoriImpegniProgetti", "IDAttivita")
        Add_Index("FornitoriImpegniProgetti", "IDConto")
        Add_Index("FornitoriImpegniProgetti", "IDGeoProvenienza")
        Add_Index("FornitoriImpegniProgetti", "IDImpegno")
        Add_Index("FornitoriImpegniProgettiTesta", "IDContatto")
        Add_Index("FornitoriImpegniProgettiTesta", "IDImpegno")
        Add_Index("FornitoriImpegniSpesi", "IDImpegno")
        Add_Index("FornitoriImpegniSpesi", "IDTransazione")
        Add_Index("FornitoriPagamenti", "IdDebito")
        Add_Index("FornitoriPagamenti", "IdFornitore")
        Add_Index("gruppicoge", "IdGruppi")
        Add_Index("gruppicoge", "IDGruppo")
        Add_Index("gruppicoge", "IDMacro")
        Add_Index("gruppicoge", "IDBilETS")
        Add_Index("gruppicoge", "Category")
        Add_Index("gruppicoge", "BudgetItem")
        Add_Index("gruppicoge", "IDAreaBil")
        Add_Index("gruppicoge", "IDBilCee")
        ' These index names sit beside the constraint [PK_GruppiCogeRiclCee_1] on the same table.
        ' Index names are checked per table and the constraint has a different name, so neither
        ' one blocks the other.
        Add_Index("GruppiCogeRiclCee", "IdCodice")
        Add_Index("GruppiCogeRiclCee", "IdGroup")
        Add_Index("GruppiCogeRiclCee", "IDMacro")
        Add_Index("GruppiCogeRiclCee", "IDMacroContiCoge")
        Add_Index("GruppiCogeRiclCee", "Ordine")
        Add_Index("GruppiCogeRiclCeeNew", "IdCodice")
        Add_Index("GruppiCogeRiclCeeNew", "IDMacro")
        Add_Index("GruppiCogeRiclCeeNew", "IDMacroContiCoge")
        Add_Index("GruppiCogeRiclCeeNew", "Ordine")
        Add_Index("NotaDettaglio", "IdConto")
        Add_Index("NotaDettaglio", "idProgetto")
        Add_Index("NotaIntestazione", "IdContatto")
        Add_Index("NoteDiDebito", "DataTransazione")
        Add_Index("NoteDiDebito", "IDConto")
        Add_Index("NoteDiDebito", "IDContoCp")
        Add_Index("NoteDiDebito", "IDNota")
        Add_Index("OrdineBilancio", "IDMacroContiCoge")
        Add_Index("OrdineBilancio", "Ordine")
        Add_Index("OrdineDettaglio", "IdOrdine")
        Add_Index("ordineIntestazione", "IdContatto")
        Add_Index("ordineIntestazione", "IdFattura")
        Add_Index("ordineIntestazione", "IdOrdine")
        Add_Index("ordineIntestazione", "IdStato")
        Add_Index("OrdinePiede", "IDConto")
        Add_Index("OrdinePiede", "IdOrdine")
        ' These Partitadoppia indexes have the same names that RebuildeKeys rebuilds and
        ' DeleteKeys drops. Running this routine after DeleteKeys brings back DataFattura,
        ' DataTransazione, IDContatto, IDConto, idgruppo, IdProgetto, IdValuta and
        ' NumeroTransazione. It does not recreate DataReport, idsede, IdSedeAmm, IdSedeCompetenza,
        ' idprogettorendiconto or Badge on that table.
        Add_Index("Partitadoppia", "DataFattura")
        Add_Index("Partitadoppia", "DataTransazione")
        Add_Index("Partitadoppia", "IDContatto")
        Add_Index("Partitadoppia", "IDConto")
        Add_Index("Partitadoppia", "idgruppo")
        Add_Index("Partitadoppia", "IdProgetto")
        Add_Index("Partitadoppia", "IdValuta")
        Add_Index("Partitadoppia", "NumeroTransazione")
        Add_Index("partitadoppiaExtra", "DataFattura")
        Add_Index("partitadoppiaExtra", "DataTransazione")
        Add_Index("partitadoppiaExtra", "IDContatto")
        Add_Index("partitadoppiaExtra", "IDConto")
        Add_Index("partitadoppiaExtra", "idgruppo")
        Add_Index("partitadoppiaExtra", "IdOrigine")
        Add_Index("partitadoppiaExtra", "IdProgetto")
        Add_Index("partitadoppiaExtra", "IdValuta")
        Add_Index("partitadoppiaExtra", "NumeroTransazione")
        Add_Index("progetti", "ID")
        Add_Index("progetti", "IdDataBilancio")
        Add_Index("progetti", "IdDate")
        Add_Index("progetti", "IdDateEnd")
        Add_Index("progetti", "IdDateProroga")
        Add_Index("progetti", "IdDateStart")
        Add_Index("progetti", "IdValutaReport")
        Add_Index("tabellacontiutili", "ID")
        Add_Index("tabellacontiutili", "IDConto")
        Add_Index("TabellaContiUtiliFatture", "ID")
        Add_Index("TabellaContiUtiliFatture", "IDConto")
        Add_Index("tipoanagrafica", "IDConto")
        Add_Index("tipoanagrafica", "IdTipoAnagrafica")
        Add_Index("TipoAnagraficaCPartite", "id")
        Add_Index("tipocontatto", "IDTipoContatto")
        Add_Index("tipocontributo", "IdTipoContributo")
        Add_Index("valute", "Id")


        ' In this last block each table is given its key right before its own indexes. Each of
        ' those indexes is still built after the clustered key it belongs with, just as in the two
        ' big blocks above.
        AddKey("BilancioRelazioneDiMissione", "IdTipo")

        AddKey("BilancioAreeAttETS", "Id")
        Add_Index("BilancioAreeAttETS", "IdModello")
        Add_Index("BilancioAreeAttETS", "IdQuadro")
        Add_Index("BilancioAreeAttETS", "IdArea")
        Add_Index("BilancioAreeAttETS", "Capitolo")

        AddKey("BilancioQuadriETS", "Id")
        Add_Index("BilancioQuadriETS", "IdModello")
        Add_Index("BilancioQuadriETS", "IdQuadro")

        AddKey("BilancioRiclETS", "Id")
        ' The key above was added to "BilancioRiclETS" and these indexes go to "BilancioRiclEts".
        ' The two names reach the same table only under a case-insensitive collation; the same
        ' applies to the Conn table below.
        Add_Index("BilancioRiclEts", "IdModello")
        Add_Index("BilancioRiclEts", "IdQuadro")
        Add_Index("BilancioRiclEts", "IdArea")
        Add_Index("BilancioRiclEts", "IdGruppi")

        AddKey("BilancioRiclETSConn", "Id")
        Add_Index("BilancioRiclEtsConn", "IdModello")
        Add_Index("BilancioRiclEtsConn", "IdQuadro")
        Add_Index("BilancioRiclEtsConn", "IdArea")
        Add_Index("BilancioRiclEtsConn", "IdGruppi")
        Add_Index("BilancioRiclEtsConn", "IdEcon")
        ' This key is on IdEcon of BilRendicontoGestionaleConn. The IdEcon call just above it adds
        ' an index to a different table, BilancioRiclEtsConn. The key is added before the five
        ' IdGruppi_n indexes that follow.
        AddKey("BilRendicontoGestionaleConn", "IdEcon")

        Add_Index("BilRendicontoGestionaleConn", "IdGruppi_1")
        Add_Index("BilRendicontoGestionaleConn", "IdGruppi_2")
        Add_Index("BilRendicontoGestionaleConn", "IdGruppi_3")
        Add_Index("BilRendicontoGestionaleConn", "IdGruppi_4")
        Add_Index("BilRendicontoGestionaleConn", "IdGruppi_5")

    End Sub

    ''' <summary>
    ''' Sends one statement per index, each made of ALTER INDEX &lt;name&gt; ON &lt;table&gt;
    ''' followed by the Rebuil option text. The table lists in this routine and in DeleteKeys are
    ''' the same, statement for statement. A statement that fails is written to the command log, and
    ''' the routine carries on with the next one.
    ''' </summary>
    Public Sub RebuildeKeys()
        ' The handler stays active for the whole routine. Each Execute that fails goes to
        ' ErrorHandler, which records the statement and then continues.
        On Error GoTo ErrorHandler
        Dim Rebuil As String
        ' These options rebuild an index offline and sort inside the user database. They leave
        ' automatic statistics on, allow row and page locks, and do not pad the intermediate
        ' pages.
        Rebuil = " REBUILD  WITH ( PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON, SORT_IN_TEMPDB = OFF, ONLINE = OFF )"
        Dim Disable As String

        ' This text is the same as Rebuil with FILLFACTOR = 90 added. A rebuild with it fills each
        ' leaf page to about nine tenths and leaves roughly a tenth free for later inserts.
        Disable = " REBUILD WITH ( FILLFACTOR = 90, PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON, SORT_IN_TEMPDB = OFF, ONLINE = OFF )"


        ' The table is named with three parts, database, schema and table, so these statements
        ' reach the nome_db database whatever database the connection is currently using.
        sql = "ALTER INDEX DataReport ON [" & nome_db & "].[dbo].[partitadoppia]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX DataFattura ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX dataTransazione ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX idContatto ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX idconto ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX IdGruppo ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX idprogetto ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX idprogettorendiconto ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX idsede ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX IdSedeAmm ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX IdSedeCompetenza ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX IdValuta ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX numerotransazione ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX Badge ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)

        ' This is the only statement that uses the fill-factor text. Rebuilds that name no fill
        ' factor keep the one already stored for their index, while this one stores 90 as the new
        ' fill factor for NumeroTransazione on partitadoppiaCollegate.
        sql = "ALTER INDEX [NumeroTransazione] ON [" & nome_db & "].[dbo].[partitadoppiaCollegate] " & Disable
        cn.Execute(sql)
        sql = "ALTER INDEX NumeroTransazione1 ON [" & nome_db & "].[dbo].[partitadoppiacollegate] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX NumeroTransazione2 ON [" & nome_db & "].[dbo].[partitadoppiacollegate] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX NumeroTransazione3 ON [" & nome_db & "].[dbo].[partitadoppiacollegate] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX idsede ON [" & nome_db & "].[dbo].[partitadoppiacollegate] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX DataReport ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX DataFattura ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX dataTransazione ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX idContatto ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX idconto ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX IdGruppo ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX idprogetto ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX idprogettorendiconto ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX idsede ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX IdSedeAmm ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX IdSedeCompetenza ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX IdValuta ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX numerotransazione ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)

        ' From here on, the tables are named without a database or schema. The server resolves
        ' them in the connection's current database and default schema, so these statements only
        ' reach nome_db when that is the database cn is set to.
        sql = " ALTER INDEX IdAreaBil ON AreaBilOng  " & Rebuil
        cn.Execute(sql)
        sql = " ALTER INDEX IdAreaBil ON AreaBilProgetti  " & Rebuil
        cn.Execute(sql)
        sql = " ALTER INDEX IdProgetto ON AreaBilProgetti  " & Rebuil
        cn.Execute(sql)
        sql = " ALTER INDEX IdCodice ON GruppiCogeRiclCee  " & Rebuil
        cn.Execute(sql)
        sql = " ALTER INDEX IDMacroContiCoge ON  GruppiCogeRiclCee  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [Idconto] ON [banchesedi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdProgetto] ON [banchesedi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdSede] ON [banchesedi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdValuta] ON [banchesedi]  " & Rebuil
        cn.Execute(sql)
        ' AggiungiClustered creates these progetti indexes, except IdFinanziatore and IdSede, so
        ' on a database it has processed most of them exist to be rebuilt. Any missing index makes
        ' its statement fail and be logged.
        sql = "ALTER INDEX [Id] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdDataBilancio] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdDate] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdDateEnd] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdDateProroga] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdDateStart] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdValutaReport] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdFinanziatore] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdSede] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdProgetto] ON [progettitermineHq]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdProgettoPrincipale] ON [progettitermine]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [Id] ON [progettitermine]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdStato] ON [progettitermine]  " & Rebuil
        cn.Execute(sql)

        ' AggiungiClustered creates none of the Personale indexes. On a database where they were
        ' never built elsewhere, or where DeleteKeys has removed them, each statement here fails
        ' and ends up in the log.
        sql = "ALTER INDEX [IdProgetto] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdFunzione] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [DataContratto] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdTipoContributo] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [idContatto] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [Datastart] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [DataFine] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [idTipoContatto] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [idValuta] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [idConto] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [idsede] ON [Personale]  " & Rebuil
        cn.Execute(sql)

        sql = "ALTER INDEX [IdProposta] ON [PrevisionaleAnno]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [Anno] ON [PrevisionaleAnno]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdSedeCompetenza] ON [PrevisionaleAnno]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdConto] ON [PrevisionaleAnno]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdValuta] ON [PrevisionaleAnno]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdRisorsa] ON [PrevisionaleAnno]  " & Rebuil
        cn.Execute(sql)

        sql = "ALTER INDEX [IdProgetto] ON [ProventiPartners]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdValuta] ON [ProventiPartners]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [idData] ON [ProventiPartners]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [idSede] ON [ProventiPartners]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdConto] ON [ProventiPartners]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdTipoContributo] ON [ProventiPartners]  " & Rebuil
        cn.Execute(sql)

        ' conti, gruppicoge, contatti and tipi_di_conto are mixed together in this group. Each
        ' statement is independent of the others, so their order has no effect on the result.
        sql = "ALTER INDEX [Idconto] ON [conti]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdProgetto] ON [conti]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [Idgruppo] ON [gruppicoge]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [Idcontatto] ON [contatti]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [Idtipoconto] ON [conti]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [Idtipoconto] ON [tipi_di_conto]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [Idgruppi] ON [gruppicoge]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [Idgruppi] ON [conti]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [Idmacro] ON [gruppicoge]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [Idmastro] ON [conti]  " & Rebuil
        cn.Execute(sql)

        sql = "ALTER INDEX [Idcontatto] ON [donatori]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [DataInizio] ON [donatori]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [idTipoContatto] ON [donatori]  " & Rebuil
        cn.Execute(sql)


        On Error GoTo ErrorHandler
        sql = "ALTER INDEX [Idcontatto] ON [DonazioniRicevute]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [Iddonazione] ON [DonazioniRicevute]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [DataDonazione] ON [DonazioniRicevute]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdBeneficiario] ON [DonazioniRicevute]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdConto] ON [DonazioniRicevute]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdContoInvii] ON [DonazioniRicevute]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdControparte] ON [DonazioniRicevute]  " & Rebuil
        cn.Execute(sql)

        sql = "ALTER INDEX [IdCorrispondente] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdBeneficiario] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [DataInizio] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdConto] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdArea] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdStato] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdProgetto] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdSponsor] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdContoSad] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdContoPartner] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdDestinatario] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdReferente] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)

        sql = "ALTER INDEX [IdDonazioneRicevuta] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdDonazione] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [DataInizio] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [DataFine] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [DataDonazione] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdContatto] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdBeneficiario] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdSedeamm] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdConto] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdContocp] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdProgetto] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdContoOng] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdPeriodo] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdContoPartner] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [idOrigeCompensazione] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [DataReport] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdSedeCompetenza] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)

        sql = "ALTER INDEX [IdDonazione] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdContatto] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdBanca] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [NumeroTransazione] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdSede] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [DataFine] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [DataTrasferimento] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdRigaIncasso] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdConto] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdDistinta] ON [DonazioniInviate]   " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdCorrispondente] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)

        sql = "ALTER INDEX [IdDonazione] ON [DonazioniDettagli]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdOrigine] ON [DonazioniDettagli]   " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [IdControparte] ON [DonazioniDettagli]  " & Rebuil
        cn.Execute(sql)
        sql = "ALTER INDEX [DataCampagna] ON [DonazioniDettagli]   " & Rebuil
        cn.Execute(sql)

        sql = "ALTER INDEX [IdAreaBil] ON [AreeBilanci]   " & Rebuil
        cn.Execute(sql)

        sql = "ALTER  INDEX [NumeroTransazione] ON [PartitaDoppiaRipartizioni] ([NumeroTransazione])" & Rebuil
        cn.Execute(sql)
        sql = "ALTER  INDEX [IdSede] ON [PartitaDoppiaRipartizioni] ([IdSede])" & Rebuil
        cn.Execute(sql)
        sql = "ALTER  INDEX [NumeroTransazione] ON [PartitaDoppiaRipartizioni] ([NumeroTransazioneOrigine])" & Rebuil
        cn.Execute(sql)
        sql = "ALTER  INDEX [IdSede] ON [PartitaDoppiaRipartizioni] ([IdSedeOrigine])" & Rebuil
        cn.Execute(sql)

        ' The extra spaces after ALTER make no difference to the statement. The primary key that
        ' AggiungiClustered adds to ScadenziarioChiuso is on idNum, and these three are separate
        ' secondary indexes on that table.
        sql = "ALTER   INDEX [NumeroTransazione] ON [ScadenziarioChiuso] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER   INDEX [IdSede] ON [ScadenziarioChiuso] " & Rebuil
        cn.Execute(sql)
        sql = "ALTER   INDEX [IdContatto] ON [ScadenziarioChiuso] " & Rebuil
        cn.Execute(sql)

        ' Exit Sub keeps the normal path from falling into the handler. Reaching Resume Next with
        ' no active error would itself raise an error, after a spurious log entry for the last
        ' statement.
        Exit Sub

ErrorHandler:
        ' sql still holds the failing text, because every statement is assigned before it is
        ' executed. The log therefore receives exactly the statement the server rejected.
        SalvaInTxtComando(sql)
        ' Resume Next carries on at the line after the failed Execute, which is the next
        ' assignment to sql. If the logging call itself fails, that error is raised inside the
        ' handler and leaves the routine.
        Resume Next
    End Sub

    ''' <summary>
    ''' Drops every index that RebuildeKeys rebuilds, in the same order and with the same names.
    ''' After this has run, RebuildeKeys logs a failure for each pair that has not been created
    ''' again. AggiungiClustered restores only the pairs it lists itself: progetti IdDateStart comes
    ''' back, for example, but none of the Personale or Donazioni indexes do.
    ''' </summary>
    Public Sub DeleteKeys()
        ' Each failing drop, such as an index that does not exist or a table that is missing, goes
        ' to ErrorHandler. The remaining statements still run.
        On Error GoTo ErrorHandler

        Dim Rebuil As String
        Dim Disable As String
        Rebuil = " REBUILD  WITH ( PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON, SORT_IN_TEMPDB = OFF, ONLINE = OFF )"
        Disable = " REBUILD WITH ( FILLFACTOR = 90, PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON, SORT_IN_TEMPDB = OFF, ONLINE = OFF )"

        ' Both suffixes are cleared here, so every statement that follows is a bare DROP INDEX
        ' name ON table plus trailing spaces. The option texts assigned just above never reach the
        ' server.
        Rebuil = ""
        Disable = ""

        ' As in RebuildeKeys, the first group names nome_db and dbo explicitly, and the later
        ' groups rely on the connection's current database.
        sql = "DROP INDEX DataReport ON [" & nome_db & "].[dbo].[partitadoppia]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX DataFattura ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX dataTransazione ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX idContatto ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX idconto ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX IdGruppo ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX idprogetto ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX idprogettorendiconto ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX idsede ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX IdSedeAmm ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX IdSedeCompetenza ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX IdValuta ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX numerotransazione ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX Badge ON [" & nome_db & "].[dbo].[partitadoppia] " & Rebuil
        cn.Execute(sql)

        ' Disable is empty at this point, so this drop is the same as the others despite using the
        ' other suffix.
        sql = "DROP INDEX [NumeroTransazione] ON [" & nome_db & "].[dbo].[partitadoppiaCollegate] " & Disable
        cn.Execute(sql)
        sql = "DROP INDEX NumeroTransazione1 ON [" & nome_db & "].[dbo].[partitadoppiacollegate] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX NumeroTransazione2 ON [" & nome_db & "].[dbo].[partitadoppiacollegate] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX NumeroTransazione3 ON [" & nome_db & "].[dbo].[partitadoppiacollegate] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX idsede ON [" & nome_db & "].[dbo].[partitadoppiacollegate] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX DataReport ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX DataFattura ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX dataTransazione ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX idContatto ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX idconto ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX IdGruppo ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX idprogetto ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX idprogettorendiconto ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX idsede ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX IdSedeAmm ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX IdSedeCompetenza ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX IdValuta ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX numerotransazione ON [" & nome_db & "].[dbo].[partitadoppiaextra] " & Rebuil
        cn.Execute(sql)

        ' Unqualified names from here on. An index on a table with the same name in another
        ' database is only dropped if cn is currently set to that database.
        sql = " DROP INDEX IdAreaBil ON AreaBilOng  " & Rebuil
        cn.Execute(sql)
        sql = " DROP INDEX IdAreaBil ON AreaBilProgetti  " & Rebuil
        cn.Execute(sql)
        sql = " DROP INDEX IdProgetto ON AreaBilProgetti  " & Rebuil
        cn.Execute(sql)
        sql = " DROP INDEX IdCodice ON GruppiCogeRiclCee  " & Rebuil
        cn.Execute(sql)
        sql = " DROP INDEX IDMacroContiCoge ON  GruppiCogeRiclCee  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [Idconto] ON [banchesedi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdProgetto] ON [banchesedi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdSede] ON [banchesedi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdValuta] ON [banchesedi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [Id] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdDataBilancio] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdDate] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdDateEnd] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdDateProroga] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdDateStart] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdValutaReport] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdFinanziatore] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdSede] ON [progetti]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdProgetto] ON [progettitermineHq]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdProgettoPrincipale] ON [progettitermine]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [Id] ON [progettitermine]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdStato] ON [progettitermine]  " & Rebuil
        cn.Execute(sql)

        sql = "DROP INDEX [IdProgetto] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdFunzione] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [DataContratto] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdTipoContributo] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [idContatto] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [Datastart] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [DataFine] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [idTipoContatto] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [idValuta] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [idConto] ON [Personale]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [idsede] ON [Personale]  " & Rebuil
        cn.Execute(sql)

        sql = "DROP INDEX [IdProposta] ON [PrevisionaleAnno]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [Anno] ON [PrevisionaleAnno]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdSedeCompetenza] ON [PrevisionaleAnno]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdConto] ON [PrevisionaleAnno]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdValuta] ON [PrevisionaleAnno]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdRisorsa] ON [PrevisionaleAnno]  " & Rebuil
        cn.Execute(sql)

        sql = "DROP INDEX [IdProgetto] ON [ProventiPartners]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdValuta] ON [ProventiPartners]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [idData] ON [ProventiPartners]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [idSede] ON [ProventiPartners]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdConto] ON [ProventiPartners]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdTipoContributo] ON [ProventiPartners]  " & Rebuil
        cn.Execute(sql)

        sql = "DROP INDEX [Idconto] ON [conti]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdProgetto] ON [conti]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [Idgruppo] ON [gruppicoge]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [Idcontatto] ON [contatti]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [Idtipoconto] ON [conti]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [Idtipoconto] ON [tipi_di_conto]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [Idgruppi] ON [gruppicoge]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [Idgruppi] ON [conti]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [Idmacro] ON [gruppicoge]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [Idmastro] ON [conti]  " & Rebuil
        cn.Execute(sql)

        sql = "DROP INDEX [Idcontatto] ON [donatori]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [DataInizio] ON [donatori]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [idTipoContatto] ON [donatori]  " & Rebuil
        cn.Execute(sql)


        On Error GoTo ErrorHandler
        sql = "DROP INDEX [Idcontatto] ON [DonazioniRicevute]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [Iddonazione] ON [DonazioniRicevute]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [DataDonazione] ON [DonazioniRicevute]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdBeneficiario] ON [DonazioniRicevute]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdConto] ON [DonazioniRicevute]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdContoInvii] ON [DonazioniRicevute]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdControparte] ON [DonazioniRicevute]  " & Rebuil
        cn.Execute(sql)

        sql = "DROP INDEX [IdCorrispondente] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdBeneficiario] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [DataInizio] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdConto] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdArea] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdStato] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdProgetto] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdSponsor] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdContoSad] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdContoPartner] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdDestinatario] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdReferente] ON [DonazioniAperte]  " & Rebuil
        cn.Execute(sql)

        sql = "DROP INDEX [IdDonazioneRicevuta] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdDonazione] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [DataInizio] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [DataFine] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [DataDonazione] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdContatto] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdBeneficiario] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdSedeamm] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdConto] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdContocp] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdProgetto] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdContoOng] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdPeriodo] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdContoPartner] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [idOrigeCompensazione] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [DataReport] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdSedeCompetenza] ON [DonazioniIncassi]  " & Rebuil
        cn.Execute(sql)

        sql = "DROP INDEX [IdDonazione] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdContatto] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdBanca] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [NumeroTransazione] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdSede] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [DataFine] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [DataTrasferimento] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdRigaIncasso] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdConto] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdDistinta] ON [DonazioniInviate]   " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdCorrispondente] ON [DonazioniInviate]  " & Rebuil
        cn.Execute(sql)

        sql = "DROP INDEX [IdDonazione] ON [DonazioniDettagli]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdOrigine] ON [DonazioniDettagli]   " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [IdControparte] ON [DonazioniDettagli]  " & Rebuil
        cn.Execute(sql)
        sql = "DROP INDEX [DataCampagna] ON [DonazioniDettagli]   " & Rebuil
        cn.Execute(sql)

        sql = "DROP INDEX [IdAreaBil] ON [AreeBilanci]   " & Rebuil
        cn.Execute(sql)

        sql = "DROP  INDEX [NumeroTransazione] ON [PartitaDoppiaRipartizioni] ([NumeroTransazione])" & Rebuil
        cn.Execute(sql)
        sql = "DROP  INDEX [IdSede] ON [PartitaDoppiaRipartizioni] ([IdSede])" & Rebuil
        cn.Execute(sql)
        sql = "DROP  INDEX [NumeroTransazione] ON [PartitaDoppiaRipartizioni] ([NumeroTransazioneOrigine])" & Rebuil
        cn.Execute(sql)
        sql = "DROP  INDEX [IdSede] ON [PartitaDoppiaRipartizioni] ([IdSedeOrigine])" & Rebuil
        cn.Execute(sql)

        sql = "DROP   INDEX [NumeroTransazione] ON [ScadenziarioChiuso] " & Rebuil
        cn.Execute(sql)
        sql = "DROP   INDEX [IdSede] ON [ScadenziarioChiuso] " & Rebuil
        cn.Execute(sql)
        sql = "DROP   INDEX [IdContatto] ON [ScadenziarioChiuso] " & Rebuil
        cn.Execute(sql)
        ' Exit Sub stops the normal path from reaching ErrorHandler, where Resume Next with no
        ' active error would raise an error of its own.
        Exit Sub
ErrorHandler:
        ' sql still holds the rejected DROP statement when the handler runs. The log therefore
        ' names the exact index and table that could not be dropped, and Resume Next then
        ' continues with the next statement.
        SalvaInTxtComando(sql)
        Resume Next
    End Sub
End Module
