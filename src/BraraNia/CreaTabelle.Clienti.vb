' Builds part of a SQL Server database schema. Each table's CREATE TABLE text is assembled line by
' line in the shared Ssql string and then run on cn_Synchro. Every statement is executed before
' the next one overwrites Ssql, so the variable only ever holds the latest command. Clienti
' catches errors itself, showing the message and passing the failing statement to
' SalvaInTxtComando. Comuni, CondizioniPagamento and Contatori have no handler, so their errors
' reach the caller. No statement checks whether its table already exists, and no foreign keys are
' declared, so the tables can be created in any order.
Partial Module CreaTabelle

#Region "Aziende"
    ''' <summary>
    ''' Creates the customer-side receivable, riba and portfolio tables plus CodiceRegione in a
    ''' fixed sequence. Because the handler never resumes, the first failing statement stops the
    ''' sequence. Tables created before it remain, and the ones after it are not attempted.
    ''' </summary>
    Private Sub Clienti()
        ' Any error from an Execute below jumps straight to Errore. At that point Ssql still holds
        ' the exact statement that failed.
        On Error GoTo Errore
        On Error GoTo Errore

        'Clienti
        Ssql = "CREATE TABLE  RibaDistinte ("
        ' IDENTITY(1,1) numbers rows 1, 2, 3 and so on. Inserts must leave IdNum out unless
        ' IDENTITY_INSERT is switched on for the table.
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,NumeroDistinta int NULL"
        ' smalldatetime keeps minutes but no seconds, so a time of 10:15:40 is rounded to 10:16.
        Ssql = Ssql & vbCrLf & " ,dataDistinta smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,MioABI char (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,MioCAB char (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,MioCCORRENTE nvarchar (12)  NULL"
        Ssql = Ssql & vbCrLf & " ,Miocin char (1)  NULL"
        Ssql = Ssql & vbCrLf & " ,CodiceSia nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroRiba int NULL"
        Ssql = Ssql & vbCrLf & " ,IdFornitore int NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFattura int NULL"
        Ssql = Ssql & vbCrLf & " ,DataFattura smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataScadenza smalldatetime NULL"
        ' Decimal(18,2) holds up to 16 digits before the point and two after it. A value such as
        ' 1234.567 is stored rounded to 1234.57.
        Ssql = Ssql & vbCrLf & " ,ImportoRiba Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ABI char (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,CAB char (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,CCORRENTE nvarchar (12)  NULL"
        Ssql = Ssql & vbCrLf & " ,Cin char (1)  NULL"
        Ssql = Ssql & vbCrLf & " ,Banca nvarchar (100)  NULL"
        Ssql = Ssql & vbCrLf & " ,NFatture nvarchar (500)  NULL"
        Ssql = Ssql & vbCrLf & " ,idBancaSbf int NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroTransazione int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' Abi and Cab are nvarchar(5) here but char(5) in RibaDistinte. SQL Server ignores
        ' trailing spaces when comparing, so a padded char value still matches the unpadded
        ' nvarchar one.
        Ssql = "CREATE TABLE  RibaInsolute ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdScadenziario int NULL"
        Ssql = Ssql & vbCrLf & " ,IdContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFattura int NULL"
        Ssql = Ssql & vbCrLf & " ,DataFattura smalldatetime NULL"
        ' NRrate and RataNr default to 1, so an insert that omits them records instalment 1 of 1
        ' rather than NULL.
        Ssql = Ssql & vbCrLf & " ,NRrate smallint NOT NULL  DEFAULT (1)"
        Ssql = Ssql & vbCrLf & " ,RataNr smallint NOT NULL  DEFAULT (1)"
        Ssql = Ssql & vbCrLf & " ,DataEmissione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataPresentazione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataScadenza smalldatetime NULL"
        ' Spese, Interessi and ImportoPagamento are NOT NULL with default 0. A sum such as Spese +
        ' Interessi + ImportoPagamento is therefore never NULL, even for rows inserted without
        ' those amounts.
        Ssql = Ssql & vbCrLf & " ,Spese Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Interessi Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamento Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,Abi nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,Cab nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,idTransazione int NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Pagato bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Presentata bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Note nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroRiba int NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' PortafoglioCrediti, PortafoglioDisponibile and PortafoglioSbf share ID, IdData,
        ' DataPagamento, ImportoPagamento, Note, IdPagamento and IDBanca. Crediti and Sbf add
        ' Pagato and importopagato, and Sbf also adds StimaBudget. A union across all three can
        ' only select the shared columns.
        Ssql = "CREATE TABLE  PortafoglioCrediti ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdData smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataPagamento smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamento Decimal(18,2) NULL"
        ' ntext values cannot be compared with = or used in ORDER BY directly. Queries must cast
        ' them to nvarchar first.
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,Pagato bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,importopagato Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  PortafoglioDisponibile ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdData smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataPagamento smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamento Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        Ssql = "CREATE TABLE  PortafoglioSbf ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdData smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataPagamento smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamento Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,StimaBudget bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Pagato bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,importopagato Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' The column list is identical to the one used for ClientiRiba. NumeroFattura is
        ' nvarchar(50) here but int in RibaDistinte, so numbers moving between those tables need a
        ' conversion. A text value such as 12/A cannot go into the int column.
        Ssql = "CREATE TABLE  ClientiAnticipoFatture ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdScadenziario int NULL"
        Ssql = Ssql & vbCrLf & " ,IdFornitore int NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFattura nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,DataFattura smalldatetime NULL"
        ' real is an approximate type, so instalment counts stored here are floating-point. In
        ' RibaInsolute the same column is smallint.
        Ssql = Ssql & vbCrLf & " ,NRrate real NULL"
        Ssql = Ssql & vbCrLf & " ,RataNr smallint NULL"
        Ssql = Ssql & vbCrLf & " ,DataEmissione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataPresentazione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataScadenza smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamento Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,Abi nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,Cab nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,idTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,Pagato bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Presentata bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroRiba int NULL"
        Ssql = Ssql & vbCrLf & " ,Emetti bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        ' The key here is IdDebito, and ClientiIncassi and ClientiRateIncassi carry a column with
        ' the same name. No constraint ties them together, so the database does not stop an
        ' IdDebito that points at no row.
        Ssql = "CREATE TABLE  ClientiCrediti ("
        Ssql = Ssql & vbCrLf & " IdDebito int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IDFornitore int NULL"
        Ssql = Ssql & vbCrLf & " ,DataEmissione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDebito Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,idTransazione int NULL"
        ' IdSede is NOT NULL with default 1, so rows inserted without it are assigned to sede 1.
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)"
        Ssql = Ssql & vbCrLf & " ,DataRegistrazione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,numerofattura nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,riba bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Presentata bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Bloccata bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        ' The columns match RibaDistinte except that NumeroTransazione is absent. Copying rows
        ' from RibaDistinte into this table must therefore leave that column out.
        Ssql = "CREATE TABLE  ClientiFattureAnticipate ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,NumeroDistinta int NULL"
        Ssql = Ssql & vbCrLf & " ,dataDistinta smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,MioABI char (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,MioCAB char (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,MioCCORRENTE nvarchar (12)  NULL"
        Ssql = Ssql & vbCrLf & " ,Miocin char (1)  NULL"
        Ssql = Ssql & vbCrLf & " ,CodiceSia nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroRiba int NULL"
        Ssql = Ssql & vbCrLf & " ,IdFornitore int NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFattura int NULL"
        Ssql = Ssql & vbCrLf & " ,DataFattura smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataScadenza smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoRiba Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ABI char (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,CAB char (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,CCORRENTE nvarchar (12)  NULL"
        Ssql = Ssql & vbCrLf & " ,Cin char (1)  NULL"
        Ssql = Ssql & vbCrLf & " ,Banca nvarchar (100)  NULL"
        Ssql = Ssql & vbCrLf & " ,NFatture nvarchar (500)  NULL"
        Ssql = Ssql & vbCrLf & " ,idBancaSbf int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        ' Contatore is decimal(18,0), which holds whole numbers of up to 18 digits. Anno has no
        ' unique constraint, so nothing in the schema prevents two counter rows for the same year.
        Ssql = "CREATE TABLE  ClientiImpegniContatore ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Anno int NULL"
        Ssql = Ssql & vbCrLf & " ,Contatore decimal (18,0)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        ' Each row carries both the link to ClientiCrediti (IdDebito) and its own instalment
        ' position (RataNr of NRrate). Amounts are split into the expected ImportoPagamento and
        ' the actually received ImportoPagato, with the date in DataPagato.
        Ssql = "CREATE TABLE  ClientiIncassi ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdDebito int NULL"
        Ssql = Ssql & vbCrLf & " ,IdFornitore int NULL"
        Ssql = Ssql & vbCrLf & " ,NRrate real NULL"
        Ssql = Ssql & vbCrLf & " ,RataNr smallint NULL"
        Ssql = Ssql & vbCrLf & " ,IdData smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataPagamento smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamento Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,Pagato bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,DataPagato smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagato Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,idTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)"
        Ssql = Ssql & vbCrLf & " ,Riba bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Bloccata bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Presentata bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,numerofattura nvarchar (50)  NULL"
        ' The default is written as the string '0'. SQL Server converts it to bit 0, so it behaves
        ' the same as DEFAULT (0) on the other flag columns.
        Ssql = Ssql & vbCrLf & " ,Seleziona bit NOT NULL  DEFAULT ('0')"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        ' Each row records one payment against a rate (IdRata) and a debit (IdDebito). Several
        ' rows can share the same IdRata, so a rate can be paid in parts.
        Ssql = "CREATE TABLE  ClientiRateIncassi ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdRata int NULL"
        Ssql = Ssql & vbCrLf & " ,IdDebito int NULL"
        Ssql = Ssql & vbCrLf & " ,IdTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,IdFornitore int NULL"
        Ssql = Ssql & vbCrLf & " ,DataPagato smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagato Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        Ssql = "CREATE TABLE  ClientiRiba ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdScadenziario int NULL"
        Ssql = Ssql & vbCrLf & " ,IdFornitore int NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFattura nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,DataFattura smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,NRrate real NULL"
        Ssql = Ssql & vbCrLf & " ,RataNr smallint NULL"
        Ssql = Ssql & vbCrLf & " ,DataEmissione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataPresentazione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataScadenza smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamento Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,Abi nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,Cab nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,idTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,Pagato bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Presentata bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroRiba int NULL"
        Ssql = Ssql & vbCrLf & " ,Emetti bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        ' Most columns are fixed-width char, so short values are padded with spaces. For example,
        ' 'AB' stored in Causale char(5) comes back as 'AB' followed by three spaces. IdRiba
        ' defaults to 0 rather than NULL.
        Ssql = "CREATE TABLE  ClientiRibaEmesse ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdRiba int NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IdContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,Blank char (1)  NULL"
        Ssql = Ssql & vbCrLf & " ,TipoRecord char (2)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdprogrDistinta int NULL"
        Ssql = Ssql & vbCrLf & " ,DataPagamento smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,Causale char (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,Importo Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Segno char (1)  NULL"
        Ssql = Ssql & vbCrLf & " ,Abi char (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,Cab char (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,CCorrente char (12)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' IdRegione is a smallint identity, so the table can number at most 32767 rows before the
        ' identity overflows.
        Ssql = "CREATE TABLE  CodiceRegione ("
        Ssql = Ssql & vbCrLf & " IdRegione smallint NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Regione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        ' Leaves the sub after the last table so that a successful run does not fall through into
        ' the error handler.
        Exit Sub
' Reached only from a failed Execute. The message box blocks until dismissed, and then the failing
' statement text is handed to SalvaInTxtComando.
Errore:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
    End Sub

    ''' <summary>
    ''' Without an On Error statement in this sub, a failing Execute is raised to whatever called
    ''' Comuni. IdNum is declared last but is still the identity column.
    ''' </summary>
    Private Sub Comuni()

        Ssql = "CREATE TABLE  Comuni ("
        Ssql = Ssql & vbCrLf & " DES_COMUNE nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,DES_PROVIN nvarchar (2)  NULL"
        ' An int keeps no leading zeros, so a value entered as 00100 is stored and read back as
        ' 100.
        Ssql = Ssql & vbCrLf & " ,COD_CAP int NULL"
        ' IdStato is NOT NULL with default 1, so every comune inserted without a state is assigned
        ' to state 1.
        Ssql = Ssql & vbCrLf & " ,IdStato int NOT NULL default (1)"
        Ssql = Ssql & vbCrLf & " ,IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
    End Sub

    ''' <summary>
    ''' Creates the payment-terms table and then its two lookup tables. Their identity keys
    ''' IDDecorrenza and IdTipoRimessa have the same names as the columns declared in
    ''' CondizioniPagamento. NRrate is nvarchar(50) here, unlike the numeric NRrate columns
    ''' elsewhere.
    ''' </summary>
    Private Sub CondizioniPagamento()
        Ssql = "CREATE TABLE  CondizioniPagamento ("
        Ssql = Ssql & vbCrLf & " IdPagamento int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,NRrate nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IDDecorrenza int NULL"
        ' There are twelve numbered Scadenza columns, one per possible instalment, and Oltre12
        ' follows them.
        Ssql = Ssql & vbCrLf & " ,Scadenza1 int NULL"
        Ssql = Ssql & vbCrLf & " ,Scadenza2 int NULL"
        Ssql = Ssql & vbCrLf & " ,Scadenza3 int NULL"
        Ssql = Ssql & vbCrLf & " ,Scadenza4 int NULL"
        Ssql = Ssql & vbCrLf & " ,Scadenza5 int NULL"
        Ssql = Ssql & vbCrLf & " ,Scadenza6 int NULL"
        Ssql = Ssql & vbCrLf & " ,Scadenza7 int NULL"
        Ssql = Ssql & vbCrLf & " ,Scadenza8 int NULL"
        Ssql = Ssql & vbCrLf & " ,Scadenza9 int NULL"
        Ssql = Ssql & vbCrLf & " ,Scadenza10 int NULL"
        Ssql = Ssql & vbCrLf & " ,Scadenza11 int NULL"
        Ssql = Ssql & vbCrLf & " ,Scadenza12 int NULL"
        Ssql = Ssql & vbCrLf & " ,Oltre12 smallint NULL"
        Ssql = Ssql & vbCrLf & " ,IdTipoRimessa int NULL"
        ' RataAnticipo defaults to 0, so a payment term with no advance instalment still carries a
        ' numeric amount instead of NULL.
        Ssql = Ssql & vbCrLf & " ,RataAnticipo DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        Ssql = "CREATE TABLE  CondizioniPagamentoDecorrenza ("
        Ssql = Ssql & vbCrLf & " IDDecorrenza int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        ' The GiornoScadenza columns are real, an approximate type, while the three mese columns
        ' are whole-number int.
        Ssql = Ssql & vbCrLf & " ,GiornoScadenza real NULL"
        Ssql = Ssql & vbCrLf & " ,GiornoScadenza1 real NULL"
        Ssql = Ssql & vbCrLf & " ,GiornoScadenza2 real NULL"
        Ssql = Ssql & vbCrLf & " ,GiornoScadenza3 real NULL"
        Ssql = Ssql & vbCrLf & " ,mese1 int NULL"
        Ssql = Ssql & vbCrLf & " ,mese2 int NULL"
        Ssql = Ssql & vbCrLf & " ,mese3 int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        Ssql = "CREATE TABLE  CondizioniPagamentoTipoIncasso ("
        Ssql = Ssql & vbCrLf & " IdTipoRimessa int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

    End Sub

    ''' <summary>
    ''' Creates two counter tables. ContatoreND keeps an int Contatore per Anno. ContatorePd keeps a
    ''' Decimal(18,2) Contatore alongside page, date, progressive and running debit/credit totals.
    ''' </summary>
    Private Sub Contatori()
        Ssql = "CREATE TABLE  ContatoreND ("
        Ssql = Ssql & vbCrLf & " Id int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Contatore int NULL"
        ' These date columns are datetime, not smalldatetime, so they keep seconds and fractions
        ' of a second.
        Ssql = Ssql & vbCrLf & " ,IdDate datetime NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (100)  NULL"
        Ssql = Ssql & vbCrLf & " ,Anno int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  ContatorePd ("
        Ssql = Ssql & vbCrLf & " Id int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Contatore Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IdDate datetime NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (100)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdDataRiepilogativo datetime NULL"
        Ssql = Ssql & vbCrLf & " ,Liquidazione int NULL"
        Ssql = Ssql & vbCrLf & " ,UltimaPaginaLgg int NULL"
        Ssql = Ssql & vbCrLf & " ,UltimaDataLgg datetime NULL"
        Ssql = Ssql & vbCrLf & " ,UltimoProgrLgg int NULL"
        ' TotaleDare and TotaleAvere are nullable, so code adding to them must treat NULL as zero.
        ' In SQL, NULL + 5 yields NULL.
        Ssql = Ssql & vbCrLf & " ,TotaleDare Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,TotaleAvere Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IdDataInvio datetime NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
    End Sub
#End Region
End Module
