' Creates the invoice, supplier, chart-of-accounts and balance-classification tables by running
' one CREATE TABLE statement at a time through cn_Synchro.Execute. Each of the five Private Subs
' builds a statement in Ssql. The first line of each table assigns Ssql afresh, and every later
' line appends a vbCrLf and a comma-led column definition. The finished statement is then executed
' before the next table is started. All five subs handle errors the same way: a failing statement
' is shown in a message box, passed to SalvaInTxtComando and skipped, and work carries on with the
' next table. No foreign keys or key constraints are declared, so the order in which tables and
' subs run makes no difference to the database.
Partial Module CreaTabelle

    ''' <summary>
    ''' Creates five invoice tables. The first four carry IdFattura as decimal(18,0) with no foreign
    ''' key, so their rows relate only through equal IdFattura values. decimal(18,0) holds whole
    ''' numbers of up to 18 digits, so a value such as 12.6 would be stored rounded to 13.
    ''' </summary>
    Private Sub Fatturazione()
        ' Any runtime error, for example from Execute when a table of that name already exists,
        ' jumps to Errore. The handler's Resume Next then continues with the line after the
        ' failing Execute, which is the next table's first assignment.
        On Error GoTo Errore
        ' Plain assignment rather than concatenation starts each table, so the text of an earlier
        ' statement, even a failed one, never leaks into the next.
        Ssql = "CREATE TABLE  fatturaDescrizone ("
        ' IDENTITY(1,1) makes SQL Server number rows 1, 2, 3 and so on; inserts leave IdNum out
        ' unless IDENTITY_INSERT is switched on for the table.
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdFattura decimal (18,0)  NOT NULL "
        ' nvarchar(4000) is the largest length nvarchar accepts short of max; by default a longer
        ' text makes the insert fail instead of being cut.
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (4000)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        ' The statement runs as soon as it is complete, so if it fails, Ssql still holds exactly
        ' this CREATE TABLE text when the handler reads it.
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE  FatturaDettaglio ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdFattura decimal (18,0)  NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (4000)  NULL"
        ' Quantità, like NomeSocietà and Città below, has an accented name that queries must spell
        ' the same way unless the database collation ignores accents.
        Ssql = Ssql & vbCrLf & " ,Quantità Decimal(18,2) NULL"
        ' Decimal(18,2) keeps two decimals: a price of 10.456 is stored as 10.46.
        Ssql = Ssql & vbCrLf & " ,Prezzo Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoValuta Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoEuro Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,TrattamentoIva nvarchar (5) NULL"
        Ssql = Ssql & vbCrLf & " ,AliquotaIva decimal (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,QuotaDeduzione Decimal(18,2)   NULL"
        ' TassoCambio keeps four decimals, so a rate of 1.08347 is stored as 1.0835.
        Ssql = Ssql & vbCrLf & " ,TassoCambio Decimal(18,4)   NULL"
        Ssql = Ssql & vbCrLf & " ,idGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,idConto int NULL"
        ' idOrdineDettaglio is Decimal(18,2) rather than int, so comparing it with an int column
        ' goes through SQL Server's implicit conversion.
        Ssql = Ssql & vbCrLf & " ,idOrdineDettaglio Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,PrezzoUnitario Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE  FatturaIntestazione ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdFattura decimal (18,0)  NULL"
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
        Ssql = Ssql & vbCrLf & " ,NumeroTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,DataTransazione datetime NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        Ssql = Ssql & vbCrLf & " ,Importofattura decimal (18,4)  NULL"
        ' Inserts that leave IdSede out get 1; FornitoriDebiti, FornitoriImpegniProgetti and
        ' FornitoriPagamenti declare the same default.
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)"
        Ssql = Ssql & vbCrLf & " ,SezIva int NULL"
        Ssql = Ssql & vbCrLf & " ,TipoIva nvarchar (2)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFattura int NULL"
        ' DataFattura is datetime and keeps fractions of a second, while DataConsegna below is
        ' smalldatetime and rounds to the minute.
        Ssql = Ssql & vbCrLf & " ,DataFattura datetime NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,TassoCambio Decimal(18,4)   NULL"
        ' IdPagamento is Decimal(18,2) here but int in the Fornitori tables, so matching the two
        ' relies on implicit conversion.
        Ssql = Ssql & vbCrLf & " ,IdPagamento Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,IdSedeAmm int NULL"
        Ssql = Ssql & vbCrLf & " ,IdOrdine Decimal(18,2) NULL"
        ' The NOT NULL columns with DEFAULT (0) from here on let an insert omit them and get 0; an
        ' explicit NULL is still rejected.
        Ssql = Ssql & vbCrLf & " ,IdTipoOrdine int NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Idlistino int NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Idbolla int NULL"
        Ssql = Ssql & vbCrLf & " ,ScontoCliente Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,PercRivalsaInps Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,RivalsaInps Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,RitenutaFiscale Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IdTrasportatore int NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,DataConsegna smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,IdPorto int NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IdAgente int NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IdAttivita int NULL"
        Ssql = Ssql & vbCrLf & " ,IdBanca int NULL"
        ' DEFAULT ('0') on a bit column converts the string to 0, the same result as DEFAULT (0)
        ' elsewhere.
        Ssql = Ssql & vbCrLf & " ,Autofattura bit NOT NULL  DEFAULT ('0')"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        ' Footer rows share IdFattura with the other invoice tables; Descrizione here allows only
        ' 50 characters, against 4000 in FatturaDettaglio.
        Ssql = "CREATE TABLE  FatturaPiede ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdFattura decimal (18,0)  NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Prezzo Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoValuta Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoEuro Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,AliquotaIva decimal (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,QuotaDeduzione Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,TassoCambio Decimal(18,4)   NULL"
        Ssql = Ssql & vbCrLf & " ,idConto int NULL"
        Ssql = Ssql & vbCrLf & " ,idGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,idOrdinepiede Decimal(18,2) NULL"
        ' SezIva is required here with a default of 1, while FatturaIntestazione.SezIva is
        ' nullable with no default, so a footer row inserted without it gets 1. The doubled
        ' parentheses in ((1)) mean the same as (1).
        Ssql = Ssql & vbCrLf & " ,SezIva int NOT NULL  DEFAULT ((1))"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        ' Invoice types have their own IdNum counter; every bit and percentage column defaults to
        ' 0, so a type inserted with only Descrizione has each flag off and each rate at 0.00.
        Ssql = "CREATE TABLE  FattureTipi ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IdConto int NULL"
        Ssql = Ssql & vbCrLf & " ,RitFiscale bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,AlIrpef Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,PercRivalsaInps Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,RivalsaInps bit NOT NULL  DEFAULT ('0')"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        ' Exit Sub keeps normal flow out of Errore; without it the handler would run after
        ' success, and Resume Next with no active error would raise a new one.
        Exit Sub
Errore:
        ' MsgBox waits for the user, so each failed table halts the run until the dialog is
        ' closed; rerunning against a database that already holds these tables shows one dialog
        ' per table.
        MsgBox(Err.Description)
        ' Ssql has not changed since the failing Execute, so SalvaInTxtComando receives the exact
        ' statement that failed.
        SalvaInTxtComando(Ssql)
        ' Resume Next continues after the failed statement, so the remaining tables are still
        ' attempted and the sub then ends normally through Exit Sub.
        Resume Next
    End Sub
    ''' <summary>
    ''' Creates FlagFatto alone, with the same error handling as Fatturazione; its identity column
    ''' is named ID rather than IdNum, and SiNo gets 0 when an insert omits it.
    ''' </summary>
    Private Sub Flags()
        On Error GoTo Errore
        Ssql = "CREATE TABLE  FlagFatto ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,SiNo bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        Exit Sub
Errore:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub
    ''' <summary>
    ''' Creates eleven Fornitori tables in one pass. Two pairs repeat most columns with the same
    ''' names and types: FornitoriAcquisti with FornitoriDebiti, and FornitoriAcquistiPagamenti with
    ''' FornitoriPagamenti. A failure in any table leaves the later ones still attempted.
    ''' </summary>
    Private Sub Fornitori()
        On Error GoTo Errore

        Ssql = "CREATE TABLE  FornitoriAcquisti ("
        ' IdDebito is this table's own identity, so its values are unrelated to the IdDebito
        ' identity of FornitoriDebiti even though the columns share a name.
        Ssql = Ssql & vbCrLf & " IdDebito int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IDFornitore int NULL"
        Ssql = Ssql & vbCrLf & " ,DataEmissione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDebito Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE  FornitoriAcquistiPagamenti ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdDebito int NULL"
        Ssql = Ssql & vbCrLf & " ,IdFornitore int NULL"
        ' NRrate is real, a floating-point type, so its values may not be exact decimals; RataNr
        ' is smallint, at most 32767.
        Ssql = Ssql & vbCrLf & " ,NRrate real NULL"
        Ssql = Ssql & vbCrLf & " ,RataNr smallint NULL"
        Ssql = Ssql & vbCrLf & " ,IdData smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataPagamento smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamento Decimal(18,2) NULL"
        ' SQL Server cannot compare ntext with = or sort by it; only tests such as LIKE and IS
        ' NULL apply.
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,Pagato bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,importopagato Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE  FornitoriDebiti ("
        Ssql = Ssql & vbCrLf & " IdDebito int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IDFornitore int NULL"
        Ssql = Ssql & vbCrLf & " ,DataEmissione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDebito Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,idTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)"
        Ssql = Ssql & vbCrLf & " ,DataRegistrazione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,numerofattura nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Riba bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Presentata bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Bloccata bit NOT NULL  DEFAULT (0)"
        ' IdProgetto gets 1001 when an insert omits it; the same column name is a nullable int in
        ' FornitoriPagamenti and nvarchar(50) in FornitoriEmettiPagamenti.
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NOT NULL Default (1001)"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        ' Holds the same columns as FornitoriPreparaPagamenti plus IdProgetto, NumeroDistinta and
        ' DataValuta, with DataPresentazione in a different position, so copying rows between the
        ' two needs explicit column lists.
        Ssql = "CREATE TABLE  FornitoriEmettiPagamenti ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdScadenziario int NULL"
        Ssql = Ssql & vbCrLf & " ,Iddebito int NULL"
        Ssql = Ssql & vbCrLf & " ,idTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,IdFornitore int NULL"
        ' Text, as issuing a batch writes the ledger line's project read by CaricaValore ("" for 0).
        Ssql = Ssql & vbCrLf & " ,IdProgetto nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFattura nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,DataFattura smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataEmissione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataScadenza smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamento Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoRitenuta Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,Pagato bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Presentata bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,NumeroDistinta int NULL"
        Ssql = Ssql & vbCrLf & " ,DataPresentazione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataValuta smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroPagamento int NULL"
        ' Abi, Cab, CCorrente and Cin allow at most 5, 5, 12 and 1 characters; by default, longer
        ' text makes the insert fail.
        Ssql = Ssql & vbCrLf & " ,Abi nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,Cab nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,CCorrente nvarchar (12)  NULL"
        Ssql = Ssql & vbCrLf & " ,Cin nvarchar (1)  NULL"
        ' char(27) is fixed length: a shorter value is padded with trailing spaces, and a longer
        ' one is rejected.
        Ssql = Ssql & vbCrLf & " ,Iban char (27)  NULL"
        Ssql = Ssql & vbCrLf & " ,Intestatario nvarchar (50)  NULL"
        ' Emetti is NOT NULL with no default, so every insert must supply it or be rejected;
        ' FornitoriPreparaPagamenti has the same rule.
        Ssql = Ssql & vbCrLf & " ,Emetti bit NOT NULL "
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        ' Nothing here makes Anno unique, so several rows may share a year; Contatore is
        ' decimal(18,0) and holds whole numbers only.
        Ssql = "CREATE TABLE  FornitoriImpegniContatore ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Anno int NULL"
        Ssql = Ssql & vbCrLf & " ,Contatore decimal (18,0)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  FornitoriImpegniProgetti ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        ' IDImpegno also appears in FornitoriImpegniProgettiTesta and FornitoriImpegniSpesi, and
        ' no constraint ties the three together.
        Ssql = Ssql & vbCrLf & " ,IDImpegno int NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IDAttivita int NULL"
        Ssql = Ssql & vbCrLf & " ,IDGeoProvenienza int NULL"
        ' Imponibile and ImponibileValuta default to 0, so an insert without amounts still leaves
        ' numbers that arithmetic can use instead of NULL.
        Ssql = Ssql & vbCrLf & " ,Imponibile Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IdTraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,DataScadenza smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,Numerotransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        Ssql = Ssql & vbCrLf & " ,ImponibileValuta DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE  FornitoriImpegniProgettiTesta ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IDContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,IDImpegno int NULL"
        Ssql = Ssql & vbCrLf & " ,IdTraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoTotale Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,DataContratto smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,IDFisco int NULL"
        Ssql = Ssql & vbCrLf & " ,IDPrevidenza int NULL"
        Ssql = Ssql & vbCrLf & " ,NR_Ref nvarchar (15)  NULL"
        ' IdPagamento defaults to 1 and cannot be NULL, unlike the nullable IdPagamento of
        ' FornitoriDebiti.
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NOT NULL  DEFAULT ((1))"
        Ssql = Ssql & vbCrLf & " ,NumeroContratto nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoTotaleValuta DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  FornitoriImpegniSpesi ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IDImpegno int NULL"
        Ssql = Ssql & vbCrLf & " ,IDTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,DataAcquisto smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,IDAttivita int NULL"
        Ssql = Ssql & vbCrLf & " ,IDGeoProvenienza int NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IDFisco int NULL"
        Ssql = Ssql & vbCrLf & " ,IDPrevidenza int NULL"
        Ssql = Ssql & vbCrLf & " ,IdTraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,Imponibile Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,NR_Ref nvarchar (15)  NULL"
        Ssql = Ssql & vbCrLf & " ,IDImpegnoDettaglio decimal (18,0)  NULL"
        ' Iva defaults to 0 like the two Imponibile columns, so a row given only a taxable amount
        ' has a tax of 0.00.
        Ssql = Ssql & vbCrLf & " ,Iva DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,ImponibileValuta DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IDValuta int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' Repeats FornitoriAcquistiPagamenti's columns and adds DataPagato, idTransazione, IdSede,
        ' numerofattura, the flag columns and IdProgetto. That table spells importopagato in lower
        ' case, which matches ImportoPagato here only under a case-insensitive collation.
        Ssql = "CREATE TABLE  FornitoriPagamenti ("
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
        Ssql = Ssql & vbCrLf & " ,numerofattura nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Bloccata bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,riba bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Presentata bit NOT NULL  DEFAULT (0)"
        ' Seleziona uses the string default '0', which becomes bit 0 like the numeric defaults of
        ' Bloccata, riba and Presentata.
        Ssql = Ssql & vbCrLf & " ,Seleziona bit NOT NULL  DEFAULT ('0')"
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE  FornitoriPreparaPagamenti ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdScadenziario int NULL"
        Ssql = Ssql & vbCrLf & " ,Iddebito int NULL"
        Ssql = Ssql & vbCrLf & " ,idTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,IdFornitore int NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFattura nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,DataFattura smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataEmissione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataPresentazione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataScadenza smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamento Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoRitenuta Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,Pagato bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Presentata bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,Abi nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,Cab nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,CCorrente nvarchar (12)  NULL"
        Ssql = Ssql & vbCrLf & " ,Cin nvarchar (1)  NULL"
        Ssql = Ssql & vbCrLf & " ,Iban char (27)  NULL"
        Ssql = Ssql & vbCrLf & " ,Intestatario nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Emetti bit NOT NULL "
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        ' IdRata and IdDebito are plain nullable ints; no constraint checks them against any other
        ' table.
        Ssql = "CREATE TABLE  FornitoriRatePagamenti ("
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
        Exit Sub
Errore:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub
    ''' <summary>
    ''' Creates Gruppicoge, Macroconticoge and OrdineBilancio with the same show-save-continue
    ''' handling as the other subs, here under the label L0.
    ''' </summary>
    Private Sub PianoDeiConti()
        On Error GoTo L0
        Ssql = "CREATE TABLE  Gruppicoge ("
        ' IDGruppo is a plain nullable int, not an identity, so its values come from whatever
        ' inserts the row; the generated counter is IdNum, declared last.
        Ssql = Ssql & vbCrLf & " IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,Gruppi nvarchar (80)  NULL"
        Ssql = Ssql & vbCrLf & " ,Sottogruppi nvarchar (80)  NULL"
        Ssql = Ssql & vbCrLf & " ,Dettagli nvarchar (80)  NULL"
        Ssql = Ssql & vbCrLf & " ,IDMacro int NULL"
        Ssql = Ssql & vbCrLf & " ,IDBilETS int NULL"
        ' Category is NOT NULL with no default, so every insert must supply it or be rejected.
        Ssql = Ssql & vbCrLf & " ,Category nvarchar (5)  NOT NULL "
        Ssql = Ssql & vbCrLf & " ,Number int NULL"
        Ssql = Ssql & vbCrLf & " ,Number1 int NULL"
        Ssql = Ssql & vbCrLf & " ,BudgetItem nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,IDAreaBil int NULL"
        Ssql = Ssql & vbCrLf & " ,IDBilCee int NULL"
        Ssql = Ssql & vbCrLf & " ,IdGruppi nvarchar (25)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        On Error GoTo L0
        Ssql = "CREATE TABLE  Macroconticoge ("
        Ssql = Ssql & vbCrLf & " IDMacro int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Natura nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,MacroRaggruppamento nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,TipoConto int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  OrdineBilancio ("
        ' Each IDENTITY counts on its own, so OrdineBilancio.IDMacro and Macroconticoge.IDMacro
        ' both start at 1 and agree only when rows happen to be inserted in the same order.
        Ssql = Ssql & vbCrLf & " IDMacro int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Natura nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IDMacroContiCoge int NULL"
        Ssql = Ssql & vbCrLf & " ,Ordine int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub
    ''' <summary>
    ''' Creates GruppiCogeRiclCee alone, with the same error handling; IDMacro here is a plain
    ''' nullable int, and IdNum is the identity.
    ''' </summary>
    Private Sub ClassBilancio()
        On Error GoTo L0
        Ssql = "CREATE TABLE  GruppiCogeRiclCee ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IDMacro int NULL"
        Ssql = Ssql & vbCrLf & " ,IdCodice nvarchar (25)  NULL"
        Ssql = Ssql & vbCrLf & " ,Ledger nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,Master nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,Conto nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,IDMacroContiCoge int NULL"
        Ssql = Ssql & vbCrLf & " ,Ordine int NULL"
        Ssql = Ssql & vbCrLf & " ,IdGroup nvarchar (20)  NULL"
        ' IdGruppoC through IdGruppoC3 are four nullable nvarchar(25) columns, the same width as
        ' IdCodice here and IdGruppi in Gruppicoge.
        Ssql = Ssql & vbCrLf & " ,IdGruppoC nvarchar(25) NULL"
        Ssql = Ssql & vbCrLf & " ,IdGruppoC1 nvarchar(25) NULL"
        Ssql = Ssql & vbCrLf & " ,IdGruppoC2 nvarchar(25) NULL"
        Ssql = Ssql & vbCrLf & " ,IdGruppoC3 nvarchar(25) NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub
End Module
