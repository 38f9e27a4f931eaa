' Creates the empty SQL Server tables for delivery notes, sales budgets, exchange rates and fixed
' assets, with their offers and purchase procedures, through a shared ADODB connection. Each
' private routine builds one CREATE TABLE statement at a time in the module-level Ssql string,
' appending one column per line with vbCrLf. It runs the statement with cn_Synchro.Execute and
' then reuses Ssql for the next table. No statement declares a foreign key, so the server accepts
' the tables in any order. A failing Execute raises an error that ends the routine and leaves the
' tables already created in place.
Imports ADODB

Partial Module CreaTabelle
    ''' <summary>
    ''' Creates the three delivery-note tables: detail rows, header and footer. Nothing in the DDL
    ''' links them, though all three carry an IdOrdine and an idBolla column.
    ''' </summary>
    Private Sub Bolle()
        ' IdBolla, IdOrdine, ScontoCliente 
        ' Cliente per la definizione di sottoconto sul sistema unico 
        ' Anagrafica_Contatto
        ' ClienteSpedizione 
        ' ClienteAmministrazione
        ' BollaInt


        Ssql = "CREATE TABLE  BolleDettaglio ("
        ' As in most tables here, the list opens with an IDENTITY(1,1) key, so the server numbers
        ' rows 1, 2, 3 by itself and inserts normally leave this column out. Every later line
        ' starts with a comma so that each appended column continues the list.
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        ' IdOrdineDettaglio and IdOrdine are Decimal(18,2), so they can hold values with two
        ' decimals, such as 12.50, unlike the int keys elsewhere.
        Ssql = Ssql & vbCrLf & " ,IdOrdineDettaglio Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IdFattura int NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,UnMisura nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,Quantità Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Prezzo Decimal(18,2) NULL"
        ' ScontoArt is NOT NULL with no default, so every insert into BolleDettaglio must supply
        ' it or the insert fails. ScontoCliente in the header instead falls back to 0.
        Ssql = Ssql & vbCrLf & " ,ScontoArt Decimal(18,2) NOT NULL "
        Ssql = Ssql & vbCrLf & " ,ImportoValuta Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoEuro Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,TrattamentoIva nvarchar (5) NULL"
        Ssql = Ssql & vbCrLf & " ,AliquotaIva decimal (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,QuotaDeduzione Decimal(18,2)   NULL"
        ' Exchange rates keep four decimals, for example 1.0853, while amounts keep two. A rate
        ' given with more decimals is rounded when stored.
        Ssql = Ssql & vbCrLf & " ,TassoCambio Decimal(18,4)   NULL"
        Ssql = Ssql & vbCrLf & " ,IdFatturaDettaglio int NULL"
        Ssql = Ssql & vbCrLf & " ,idGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,idConto int NULL"
        Ssql = Ssql & vbCrLf & " ,QuantitàOrdinata Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IdOrdine Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IdOrdineProgressivo int NULL"
        Ssql = Ssql & vbCrLf & " ,QuantitàConsegnata Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IdArticolo int NULL"
        ' A detail row inserted without idBolla gets 0, so this column never holds NULL.
        Ssql = Ssql & vbCrLf & " ,idBolla int NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IdListino int NULL"
        Ssql = Ssql & vbCrLf & " )"
        ' The assembled text goes to the server as one batch. If BolleDettaglio already exists the
        ' server rejects it, and the error leaves the sub before the header table is created.
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  BolleIntestazione ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdFattura int NULL"
        Ssql = Ssql & vbCrLf & " ,IdContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,IdOrdine Decimal(18,2) NULL"
        ' The NOT NULL DEFAULT (0) columns (ScontoCliente, PercRivalsaInps, RivalsaInps,
        ' RitenutaFiscale and Stampa) let a header be inserted without them, and arithmetic on
        ' them never meets NULL.
        Ssql = Ssql & vbCrLf & " ,ScontoCliente Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,NomeSocietà nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Indirizzo nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,Città nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,StatoOProvincia nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,CAP nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdStato int NULL"
        ' The Spedizione and Amministrazione blocks repeat the main address columns with the same
        ' widths plus their own IdStato. Copying one block into another therefore needs no
        ' truncation.
        Ssql = Ssql & vbCrLf & " ,NomeSocietàSpedizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IndirizzoSpedizione nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,CittàSpedizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,StatoOProvinciaSpedizione nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,CAPSpedizione nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdStatoSpedizione int NULL"
        Ssql = Ssql & vbCrLf & " ,NomeSocietàAmministrazione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IndirizzoAmministrazione nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,CittàAmministrazione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,StatoOProvinciaAmministrazione nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,CAPAmministrazione nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdStatoAmministrazione int NULL"
        Ssql = Ssql & vbCrLf & " ,Ref_Nr nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,DataTransazione datetime NULL"
        ' Importofattura keeps four decimals, two more than the row amounts in BolleDettaglio, so
        ' a total of row amounts fits without rounding.
        Ssql = Ssql & vbCrLf & " ,Importofattura decimal (18,4)  NULL"
        Ssql = Ssql & vbCrLf & " ,SezIva int NULL"
        Ssql = Ssql & vbCrLf & " ,TipoIva nvarchar (2)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFattura int NULL"
        Ssql = Ssql & vbCrLf & " ,DataFattura datetime NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,TassoCambio Decimal(18,4)   NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento Int   NULL"
        Ssql = Ssql & vbCrLf & " ,idgruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IdTipoOrdine int NULL"
        Ssql = Ssql & vbCrLf & " ,Idlistino int NULL"
        Ssql = Ssql & vbCrLf & " ,Idbolla int NULL"
        Ssql = Ssql & vbCrLf & " ,DataBolla datetime NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroBolla int NULL"
        Ssql = Ssql & vbCrLf & " ,PercRivalsaInps Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,RivalsaInps Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,RitenutaFiscale Decimal(18,2) NOT NULL  DEFAULT (0)"
        ' Stampa is a bit flag, and new headers get 0 (false) unless the insert sets it.
        Ssql = Ssql & vbCrLf & " ,Stampa bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' BollePiede repeats the amount and Iva columns of the detail table and adds Aliquota,
        ' Imponibile, Sigla and TipoTrattamento. Its idBolla follows the same NOT NULL DEFAULT (0)
        ' rule as in BolleDettaglio.
        Ssql = "CREATE TABLE  BollePiede ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdOrdine Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Prezzo Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoValuta Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoEuro Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,AliquotaIva decimal (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,QuotaDeduzione Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,TassoCambio Decimal(18,4)   NULL"
        Ssql = Ssql & vbCrLf & " ,idGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,idConto int NULL"
        Ssql = Ssql & vbCrLf & " ,idOrdinepiede Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,idBolla int NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Aliquota Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Imponibile Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Sigla nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,TipoTrattamento nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

    End Sub
    ''' <summary>
    ''' BudgetVenditeIncassi has an IdDebito column whose name matches the identity key of
    ''' BudgetVenditeMensili, but the DDL declares no link between them.
    ''' </summary>
    Private Sub BudgetVendite()
        Ssql = "CREATE TABLE  BudgetVenditeIncassi ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdDebito int NULL"
        Ssql = Ssql & vbCrLf & " ,IdConto int NULL"
        ' NRrate is real, an approximate floating type, while RataNr is smallint, limited to
        ' -32768 to 32767. A whole count such as 3 reads back exactly from NRrate, but fractions
        ' may not.
        Ssql = Ssql & vbCrLf & " ,NRrate real NULL"
        Ssql = Ssql & vbCrLf & " ,RataNr smallint NULL"
        ' smalldatetime stores values to the minute, so the seconds of a date are rounded away.
        Ssql = Ssql & vbCrLf & " ,IdData smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataPagamento smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamento Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,AliquotaIva Decimal(18,2)   NULL"
        ' Pagato defaults to 0, so a new row reads as not paid unless the insert says otherwise,
        ' while importopagato stays NULL until it is set.
        Ssql = Ssql & vbCrLf & " ,Pagato bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,importopagato Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE  BudgetVenditeMensili ("
        Ssql = Ssql & vbCrLf & " IDDebito int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdBudget int NULL"
        Ssql = Ssql & vbCrLf & " ,IdConto int NULL"
        Ssql = Ssql & vbCrLf & " ,NRrate real NULL"
        Ssql = Ssql & vbCrLf & " ,RataNr smallint NULL"
        Ssql = Ssql & vbCrLf & " ,DataPagamento smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamento Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " ,AliquotaIva Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

    End Sub

    ''' <summary>
    ''' Creates three rate tables that share the IsoValuta, Inizio, Fine and Tasso columns. Only
    ''' Cambi adds project, currency, calculated-rate and site columns.
    ''' </summary>
    Private Sub Cambi()
        Ssql = "CREATE TABLE  Cambi ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IsoValuta nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,Inizio datetime NULL"
        Ssql = Ssql & vbCrLf & " ,Fine datetime NULL"
        Ssql = Ssql & vbCrLf & " ,Tasso Decimal(18,4)   NULL"
        ' Four columns are appended in one string, separated by commas, and the server reads them
        ' like the one-per-line columns. TassoCalcolato keeps six decimals, for example 0.921234,
        ' two more than Tasso.
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NULL, IdValuta int NULL, TassoCalcolato Decimal(18,6) NULL, IdSede int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE  CambiInfoEuro ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IsoValuta nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,Inizio datetime NULL"
        Ssql = Ssql & vbCrLf & " ,Fine datetime NULL"
        Ssql = Ssql & vbCrLf & " ,Tasso Decimal(18,4)   NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  CambiUic ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IsoValuta nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,Inizio datetime NULL"
        Ssql = Ssql & vbCrLf & " ,Fine datetime NULL"
        ' Here Tasso is NOT NULL DEFAULT (1), whereas in the other two rate tables it may be NULL,
        ' so a row inserted without a rate gets 1. IdValuta in this table is nvarchar(5) text,
        ' while in Cambi it is int.
        Ssql = Ssql & vbCrLf & " ,Tasso Decimal(18,4) NOT NULL  DEFAULT (1)"
        Ssql = Ssql & vbCrLf & " ,IdValuta nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

    End Sub
    ''' <summary>
    ''' Creates, each with its own Execute, the asset table, its depreciation rows, three lookup
    ''' tables, the offer and tender tables, the Finanziatore table and the purchase-procedure check
    ''' table.
    ''' </summary>
    Private Sub Cespiti()
        Ssql = "CREATE TABLE  Cespiti ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdCespite int NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroTransazione int NULL"
        ' IdSede defaults to 1 and IdProgetto to 1001 when an insert omits them. Both are NOT
        ' NULL, so an explicit NULL is rejected.
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)"
        Ssql = Ssql & vbCrLf & " ,IdOrigine int NULL"
        Ssql = Ssql & vbCrLf & " ,IdField int NULL"
        Ssql = Ssql & vbCrLf & " ,DataInizioProcedura smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataAcquisto smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataInstallazione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NOT NULL Default (1001)"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IDContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,Marca nvarchar (60)  NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        ' Asset amounts use numeric(19,2), which allows 17 digits before the point, one more than
        ' the Decimal(18,2) of the delivery-note tables.
        Ssql = Ssql & vbCrLf & " ,PrezzoUnitario numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Quantità numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,QuotaAmm numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,QuotaAmmAcc numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Importo numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Euro numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,IDFondo int NULL"
        Ssql = Ssql & vbCrLf & " ,DataTransazione smalldatetime NULL"
        ' NumeroFattura is nvarchar(15) here but int in BolleIntestazione, so values moved between
        ' the two need a conversion.
        Ssql = Ssql & vbCrLf & " ,NumeroFattura nvarchar (15)  NULL"
        Ssql = Ssql & vbCrLf & " ,Titolo nvarchar (60)  NULL"
        Ssql = Ssql & vbCrLf & " ,IDCondizioni int NULL"
        Ssql = Ssql & vbCrLf & " ,IDCQuota int NULL"
        Ssql = Ssql & vbCrLf & " ,IdTipo int  NULL"
        Ssql = Ssql & vbCrLf & " ,AreaAttivita nvarchar(60) NULL"
        Ssql = Ssql & vbCrLf & " ,IdProcedura Int NULL"
        Ssql = Ssql & vbCrLf & " ,IdProceduraO Int NULL" '"IdProceduraAcquisti"
        Ssql = Ssql & vbCrLf & " ,IdConservazione int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' The depreciation rows repeat the asset's IdCespite, site, project, account and currency
        ' columns, with IdSede and IdProgetto under the same defaults as in Cespiti.
        Ssql = "CREATE TABLE  CespitiAmmortamenti ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdCespite int NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)"
        Ssql = Ssql & vbCrLf & " ,DataInizio smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataFine smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NOT NULL Default (1001)"
        Ssql = Ssql & vbCrLf & " ,IdGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IDCondizioni int NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        Ssql = Ssql & vbCrLf & " ,Importo numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Euro numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,IDCQuota int NULL"
        Ssql = Ssql & vbCrLf & " ,DataTransazione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,IdConservazione int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  CespitiConservazione ("
        ' CespitiConservazione, CespitiProceduraAcquisti and CespitiTipoBene have no IDENTITY on
        ' ID, so every insert must supply the ID value itself.
        Ssql = Ssql & vbCrLf & " ID int NOT NULL "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (60)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  CespitiGareOfferte ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdCespite int NULL"
        Ssql = Ssql & vbCrLf & " ,IdTipoOfferta int NULL"
        Ssql = Ssql & vbCrLf & " ,DataAvvio smalldatetime NULL"
        ' Chiusa, like Approvata in CespitiOfferte, is a bit that defaults to 0 (false) when an
        ' insert omits it.
        Ssql = Ssql & vbCrLf & " ,Chiusa bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,DataFine smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,Description nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        Ssql = Ssql & vbCrLf & " ,Importo numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Euro numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  CespitiOfferte ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdCespite int NULL"
        Ssql = Ssql & vbCrLf & " ,IdTipoOfferta int NULL"
        Ssql = Ssql & vbCrLf & " ,IDContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,DataOfferta smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,Approvata bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,DataApprovazione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,Description nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        Ssql = Ssql & vbCrLf & " ,Importo numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Euro numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        ' Finanziatore is created in this routine, so each run of Cespiti also creates it. It
        ' holds both an IdFinanziatore int and a Finanziatore text column.
        Ssql = "CREATE TABLE  Finanziatore ("
        Ssql = Ssql & vbCrLf & " IDNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (60)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdTipo int NULL"
        Ssql = Ssql & vbCrLf & " ,IdFinanziatore int NULL, Finanziatore nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  CespitiProceduraAcquisti ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (60)  NULL"
        ' Minimo and Massimo are stored as given, and the DDL places no check that Minimo is at
        ' most Massimo.
        Ssql = Ssql & vbCrLf & " ,Minimo numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Massimo numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Finanziatore nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdTipo int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  CespitiTipoBene ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (60)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' Quantita, Prezzo, Amount and AmountEuro are independent columns, and nothing in this
        ' statement derives Amount from Quantita times Prezzo.
        Ssql = "CREATE TABLE  ControlloProceduraAcquisti ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,DutyDate smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)"
        Ssql = Ssql & vbCrLf & " ,IdGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IdConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IdFornitore int NULL"
        Ssql = Ssql & vbCrLf & " ,IdProcedura int NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (250)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        Ssql = Ssql & vbCrLf & " ,Quantita numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Prezzo numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Amount numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,AmountEuro numeric (19,2)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        ' If this last Execute fails, every earlier table from this sub already exists, so running
        ' the sub again stops at the first CREATE TABLE.
        cn_Synchro.Execute(Ssql)

    End Sub

End Module
