' Creates SQL Server tables for orders and for double-entry accounting by building CREATE TABLE
' statements in the shared Ssql string and running each one on the cn_Synchro connection. Ordini
' creates the order detail, header and footer tables, and Contabilita creates CoverList and three
' ledger tables with nearly identical columns. Each method builds one statement, executes it, then
' reuses Ssql for the next, so each statement must run before Ssql is overwritten. Both methods
' use the same kind of error handler, which reports and logs the failing statement and then goes
' on to the next table.
Partial Module CreaTabelle

    ''' <summary>
    ''' Creates OrdineDettaglio, OrdineIntestazione and OrdinePiede in that order. No foreign keys
    ''' are declared, so the creation order does not matter to the database, and the three tables
    ''' are linked only by a column named IdOrdine.
    ''' </summary>
    Private Sub Ordini()
        ' Sends any run-time error, including a failed Execute, to the errori label below instead
        ' of ending the sub.
        On Error GoTo errori

        ' Each appended piece starts with vbCrLf, so the statement is multi-line text. SQL Server
        ' treats the breaks as whitespace, and they keep the logged command readable.
        Ssql = "CREATE TABLE  OrdineDettaglio ("
        ' IDENTITY(1,1) makes the server number rows 1, 2, 3 and so on. Inserts must leave IdNum
        ' out unless identity insert is turned on.
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdOrdine Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Quantitàordinata Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Quantità Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,QuantitàConsegnata Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Prezzo Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,TrattamentoIva nvarchar (5) NULL"
        Ssql = Ssql & vbCrLf & " ,AliquotaIva decimal (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,QuotaDeduzione Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,IdAcquisizione int NULL"
        ' Because the column is NOT NULL with DEFAULT (0), an insert that leaves out ScontoArt
        ' stores 0, while an explicit NULL is rejected.
        Ssql = Ssql & vbCrLf & " ,ScontoArt Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,idarticolo int NULL"
        Ssql = Ssql & vbCrLf & " ,unmisura nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        ' Runs the statement at once. If it fails, for example because the table already exists,
        ' control jumps to errori while Ssql still holds this statement.
        cn_Synchro.Execute(Ssql)

        ' Holds three address blocks with the same column pattern: the plain columns, the
        ' Spedizione set and the Amministrazione set. A new address field has to be added to each
        ' block.
        Ssql = "CREATE TABLE  OrdineIntestazione ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdOrdine Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IdFattura int NULL"
        Ssql = Ssql & vbCrLf & " ,IdContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,NomeSocietà nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Indirizzo nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,Città nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,StatoOProvincia nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,CAP nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdStato int NULL"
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
        Ssql = Ssql & vbCrLf & " ,DataOrdine datetime NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NULL"
        ' TassoCambio has four decimal places here and in OrdinePiede, while the ledger tables
        ' below use numeric(19,6).
        Ssql = Ssql & vbCrLf & " ,TassoCambio Decimal(18,4)   NULL"
        Ssql = Ssql & vbCrLf & " ,IdAcquisizione int NULL"
        ' ScontoCliente follows the same NOT NULL DEFAULT (0) rule as ScontoArt in the detail
        ' table.
        Ssql = Ssql & vbCrLf & " ,ScontoCliente Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        ' Footer rows carry IDGruppo and IDConto like the ledger tables, plus an amount in
        ' currency, an amount in euro and the exchange rate.
        Ssql = "CREATE TABLE  OrdinePiede ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdOrdine Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDConto int NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Prezzo Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoValuta Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoEuro Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,AliquotaIva decimal (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,TassoCambio Decimal(18,4)   NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' Leaves before the handler on the normal path. Without this line, execution would fall
        ' into errori and show a message box when there is no error.
        Exit Sub
errori:
        ' Err.Description is the message of the error that caused the jump. It appears in a
        ' blocking message box, so the run waits until the user dismisses it.
        MsgBox(Err.Description)
        ' Ssql still holds the statement that failed, so that is the text SalvaInTxtComando
        ' receives.
        SalvaInTxtComando(Ssql)
        ' Resume Next continues at the statement after the one that failed. If the OrdineDettaglio
        ' Execute fails, the code goes on to build OrdineIntestazione, so one failed table does
        ' not stop the others.
        Resume Next


    End Sub

    ''' <summary>
    ''' Creates CoverList and the ledger tables partitadoppia, partitadoppiaIntra and
    ''' partitadoppiaExtra, with the same report-and-continue error handling as Ordini.
    ''' </summary>
    Private Sub Contabilita()

        On Error GoTo errori

        Ssql = "CREATE TABLE  CoverList ("
        Ssql = Ssql & vbCrLf & " Id int NOT NULL  IDENTITY(1,1) "
        ' IdProgetto and IdSede are NOT NULL with defaults. A row inserted with only
        ' NumeroTransazione gets IdProgetto 1001 and IdSede 1.
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NOT NULL Default (1001)"
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)"
        Ssql = Ssql & vbCrLf & " ,NumeroTransazione int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  partitadoppia ("
        ' IDTransazione is a nullable plain int, not the key. The identity column IdNum is
        ' declared at the end of the list.
        Ssql = Ssql & vbCrLf & " IDTransazione int  NULL  "
        Ssql = Ssql & vbCrLf & " ,NumeroTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,DataTransazione datetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataFattura datetime NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IDMacro int NULL"
        Ssql = Ssql & vbCrLf & " ,IDModulo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDAreaBil int NULL"
        Ssql = Ssql & vbCrLf & " ,IDQuadro int NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppi nvarchar (25) NULL"
        Ssql = Ssql & vbCrLf & " ,IDContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,Description nvarchar (60)  NULL"
        Ssql = Ssql & vbCrLf & " ,Ref_Nr nvarchar (50)  NULL"
        ' IdValuta defaults to 1001 when left out, unlike this table's IdProgetto, whose default
        ' is 1.
        Ssql = Ssql & vbCrLf & " ,IdValuta int NOT  NULL Default 1001"
        Ssql = Ssql & vbCrLf & " ,ImportoDepositi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPrelievi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,EuroDepositi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,EuroPrelievi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,TassoCambio numeric (19, 6)  NULL"
        ' Spunta, Correzione, Definito, Loco, ReportLocked and Seleziona all default to 0, so a
        ' new row starts with each of these flags off unless the insert sets them.
        Ssql = Ssql & vbCrLf & " ,Spunta bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Correzione bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Definito bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,SezIva int NULL"
        Ssql = Ssql & vbCrLf & " ,TipoIva nvarchar (2)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFattura int NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFatturaAcquisto nvarchar (25)  NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,Aliquota Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,QuotaDeduzione Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NOT NULL Default (1)"
        Ssql = Ssql & vbCrLf & " ,IdImpegnoDettaglio int NULL"
        Ssql = Ssql & vbCrLf & " ,DiffCambioInforEuro DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,Loco bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,ReportLocked bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,NumeroTransazioneTemp nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Seleziona bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IDSede int NULL"
        ' Several columns share this line and the next, each separated by its own comma. These
        ' columns, from DataReport through Badge, exist only in partitadoppia and not in the Intra
        ' and Extra tables.
        Ssql = Ssql & vbCrLf & " ,DataReport datetime NULL, IsoValuta nvarchar (5) NULL, DareRendiconto Decimal(18,2) NULL, AvereRendiconto Decimal(18,2) NULL, DValuta Decimal(18,2) NULL, AValuta Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IdProgettoAdmin int NULL, IdSedeCompetenza int NULL, IdSedeAmm int NULL, Badge nvarchar (20) NULL"
        ' IdNum is the last column here, so SELECT * or reads by position see it at the end, while
        ' in the order tables it comes first.
        Ssql = Ssql & vbCrLf & " ,IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        ' Has the same columns as partitadoppia up to IDSede, except that IsoValuta sits before
        ' DiffCambioInforEuro and the reporting columns are absent. A change to a shared column
        ' has to be repeated in all three ledger tables.
        Ssql = "CREATE TABLE  partitadoppiaIntra ("
        Ssql = Ssql & vbCrLf & " IDTransazione int  NULL  "
        Ssql = Ssql & vbCrLf & " ,NumeroTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,DataTransazione datetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataFattura datetime NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IDMacro int NULL"
        Ssql = Ssql & vbCrLf & " ,IDModulo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDAreaBil int NULL"
        Ssql = Ssql & vbCrLf & " ,IDQuadro int NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppi nvarchar (25) NULL"
        Ssql = Ssql & vbCrLf & " ,IDContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,Description nvarchar (60)  NULL"
        Ssql = Ssql & vbCrLf & " ,Ref_Nr nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NOT  NULL Default 1001"
        Ssql = Ssql & vbCrLf & " ,ImportoDepositi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPrelievi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,EuroDepositi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,EuroPrelievi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,TassoCambio numeric (19, 6)  NULL"
        Ssql = Ssql & vbCrLf & " ,Spunta bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Correzione bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Definito bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,SezIva int NULL"
        Ssql = Ssql & vbCrLf & " ,TipoIva nvarchar (2)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFattura int NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFatturaAcquisto nvarchar (25)  NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,Aliquota Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,QuotaDeduzione Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NOT NULL Default (1)"
        Ssql = Ssql & vbCrLf & " ,IdImpegnoDettaglio int NULL"
        Ssql = Ssql & vbCrLf & " ,IsoValuta nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,DiffCambioInforEuro DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,Loco bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,ReportLocked bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,NumeroTransazioneTemp nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Seleziona bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IDSede int NULL"
        Ssql = Ssql & vbCrLf & " ,IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' Matches partitadoppiaIntra column for column, plus one more column, IdOrigine.
        Ssql = "CREATE TABLE  partitadoppiaExtra ("
        Ssql = Ssql & vbCrLf & " IDTransazione int  NULL  "
        Ssql = Ssql & vbCrLf & " ,NumeroTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,DataTransazione datetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataFattura datetime NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IDMacro int NULL"
        Ssql = Ssql & vbCrLf & " ,IDModulo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDAreaBil int NULL"
        Ssql = Ssql & vbCrLf & " ,IDQuadro int NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppi nvarchar (25) NULL"
        Ssql = Ssql & vbCrLf & " ,IDContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,Description nvarchar (60)  NULL"
        Ssql = Ssql & vbCrLf & " ,Ref_Nr nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NOT  NULL Default 1001"
        Ssql = Ssql & vbCrLf & " ,ImportoDepositi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPrelievi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,EuroDepositi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,EuroPrelievi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,TassoCambio numeric (19, 6)  NULL"
        Ssql = Ssql & vbCrLf & " ,Spunta bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Correzione bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Definito bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,SezIva int NULL"
        Ssql = Ssql & vbCrLf & " ,TipoIva nvarchar (2)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFattura int NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFatturaAcquisto nvarchar (25)  NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,Aliquota Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,QuotaDeduzione Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NOT NULL Default (1)"
        Ssql = Ssql & vbCrLf & " ,IdImpegnoDettaglio int NULL"
        Ssql = Ssql & vbCrLf & " ,IsoValuta nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,DiffCambioInforEuro DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,Loco bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,ReportLocked bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,NumeroTransazioneTemp nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Seleziona bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IDSede int NULL"
        ' Because IdOrigine is NOT NULL with a default of 1, an insert that lists only the columns
        ' shared with partitadoppiaIntra still succeeds and stores IdOrigine 1.
        Ssql = Ssql & vbCrLf & " ,IdOrigine int NOT NULL Default (1)"
        Ssql = Ssql & vbCrLf & " ,IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        ' Normal exit, skipping the handler.
        Exit Sub
errori:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        ' If the partitadoppia statement fails, Resume Next goes on to build partitadoppiaIntra.
        ' If the last Execute fails, execution resumes at Exit Sub.
        Resume Next
    End Sub

End Module
