' Creates the accounting schema's tables by building each CREATE TABLE statement as text in the
' shared Ssql variable and running it on the cn_Synchro connection. Each private sub covers one
' area: seasonality and periods, administrative info, VAT, loans, and debit notes. A sub assigns
' Ssql, runs it, then overwrites Ssql for the next table, so the order within a sub is simply the
' creation order. The error handler in each sub reads Ssql to record the failed statement. It then
' resumes at the next line, so one rejected table, for example one that already exists, does not
' stop the tables after it.
Partial Module CreaTabelle

    ''' <summary>
    ''' Creates six tables in a fixed order. StagionalitàAnalisiX, StagionalitàMesi and
    ''' ParametriValoriStorici share the same two Decimal(18,2) columns and differ only in their key
    ''' column.
    ''' </summary>
    Private Sub Satgionalita()
        ' From here on, any run-time error jumps to the errore label below instead of leaving the
        ' sub, including an error raised by the server during Execute.
        On Error GoTo errore
        ' Assigning with = rather than & discards the previous statement. The vbCrLf joins put
        ' each column on its own line, so this builds "CREATE TABLE  StagionalitàAnalisiX (", then
        ' " IDmese int NULL", then " ,ScartoMedia ...", and finally " )".
        Ssql = "CREATE TABLE  StagionalitàAnalisiX ("
        Ssql = Ssql & vbCrLf & " IDmese int NULL"
        Ssql = Ssql & vbCrLf & " ,ScartoMedia Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,ScartoQMediaMese Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " )"

        ' If the server rejects the statement, control goes to the handler while Ssql still holds
        ' this exact text, which is what gets saved there.
        cn_Synchro.Execute(Ssql)

        ' ID is IDENTITY(1,1), so the server numbers rows itself, starting at 1 and adding 1 per
        ' insert. Inserts must therefore leave ID out, unlike IDmese in the previous table, which
        ' is a plain nullable int.
        Ssql = "CREATE TABLE  StagionalitàMesi ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,ScartoMedia Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,ScartoQMediaMese Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  ParametriValoriStorici ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,ScartoMedia Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,ScartoQMediaMese Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' Periodi has both a generated IdNum and a separate nullable id. The statement puts no
        ' constraint on id, so it can be null or repeat across rows.
        Ssql = "CREATE TABLE  Periodi ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,id int NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Multipli int NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' Mese1 to Mese12 give one decimal column per month with two decimal places, so a value
        ' like 1.235 is stored as 1.24. An insert that omits Fisso stores 0 because of its
        ' default.
        Ssql = "CREATE TABLE  IndiceStagionalità ("
        Ssql = Ssql & vbCrLf & " IDStagionalità int NULL"
        Ssql = Ssql & vbCrLf & " ,Mese1 Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,Mese2 Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,Mese3 Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,Mese4 Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,Mese5 Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,Mese6 Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,Mese7 Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,Mese8 Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,Mese9 Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,Mese10 Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,Mese11 Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,Mese12 Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,NrRate smallint NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (100)  NULL"
        Ssql = Ssql & vbCrLf & " ,Fisso bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' In Dodicesimi the identity column is IdPeriodo rather than IdNum or ID, so any query
        ' that joins on this table must use that name.
        Ssql = "CREATE TABLE  Dodicesimi ("
        Ssql = Ssql & vbCrLf & " IdPeriodo int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,Dodicesimi Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)


        ' Exit Sub keeps the normal path from falling into the handler below, which would
        ' otherwise show an error box and save the last statement even when nothing failed.
        Exit Sub
errore:
        ' Err.Description carries the server's message for the statement that failed, for example
        ' the text reporting that the table already exists.
        MsgBox(Err.Description)
        ' Ssql is not overwritten until after the failing Execute, so the statement saved here is
        ' the one that raised the error.
        SalvaInTxtComando(Ssql)
        ' Resume Next continues at the statement after the failing one. After a failed Execute
        ' that is the next Ssql assignment, so the remaining tables are still attempted; after the
        ' last Execute it is Exit Sub. The handler stays armed, so each failure gets its own
        ' message box and saved command.
        Resume Next
    End Sub

    ''' <summary>
    ''' Creates the single Info_amministrative table, using the same error handling as the other
    ''' subs.
    ''' </summary>
    Private Sub InfoAmm()
        On Error GoTo errore
        Ssql = "CREATE TABLE  Info_amministrative ("
        Ssql = Ssql & vbCrLf & " idInfoAmministrative int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdInfo int NULL"
        ' An insert that omits IdProgetto gets 1001, while an explicit NULL is rejected because
        ' the column is NOT NULL.
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NOT NULL Default (1001)" '01/11/2019
        Ssql = Ssql & vbCrLf & " ,Data datetime NULL"
        Ssql = Ssql & vbCrLf & " ,Note nvarchar (4000)  NULL"
        ' Montante is Decimal(18,2): up to 16 digits before the point and 2 after.
        Ssql = Ssql & vbCrLf & " ,Montante Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,Progressivo int NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        Exit Sub
errore:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

    ''' <summary>
    ''' Creates ten VAT tables one after another. A failure in any of them only skips that one
    ''' table, because the handler resumes at the next assignment.
    ''' </summary>
    Private Sub Iva()
        On Error GoTo errore
        Ssql = "CREATE TABLE  ElencoIva ("
        ' The single column holds at most 1798 characters. SQL Server rejects an insert whose text
        ' is longer, raising a truncation error instead of storing part of it.
        Ssql = Ssql & vbCrLf & " testo nvarchar (1798)  NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' idtipo, aliquota and detrazione are NOT NULL with no default, so every insert must
        ' supply all three. Only Sigla may be omitted.
        Ssql = "CREATE TABLE  IvaAliquotaStandard ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,idtipo int NOT NULL "
        Ssql = Ssql & vbCrLf & " ,aliquota DECIMAL (18,2)  NOT NULL "
        Ssql = Ssql & vbCrLf & " ,Sigla nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,detrazione DECIMAL (18,2)  NOT NULL "
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  IvaMensile ("
        ' IdData is NOT NULL with no default, so callers must always provide it. As smalldatetime
        ' it keeps only minute precision, so seconds are rounded away.
        Ssql = Ssql & vbCrLf & " IdData smalldatetime NOT NULL "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Debito Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Credito Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,SaldoCredito Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Versamento Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,DataPagamento smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,IdDebito smallint NULL"
        Ssql = Ssql & vbCrLf & " ,IdCredito smallint NULL"
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' IvaSezionale keeps last-used dates, numbers and page counters for purchases and sales,
        ' plus thirteen int amount columns. Those int columns hold whole numbers only, unlike the
        ' Decimal(18,2) amounts elsewhere in this file.
        Ssql = "CREATE TABLE  IvaSezionale ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,id Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,idSede Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,UltimaDataAcquisti smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,UltimaDataVendite smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,UltimaFatturaAcquisti int NULL"
        Ssql = Ssql & vbCrLf & " ,UltimaResoAcquisti int NULL"
        Ssql = Ssql & vbCrLf & " ,UltimaFatturavendite int NULL"
        Ssql = Ssql & vbCrLf & " ,UltimaResiVendite int NULL"
        Ssql = Ssql & vbCrLf & " ,UltimoProgressivoAcquisti int NULL"
        Ssql = Ssql & vbCrLf & " ,UltimoProgressivoVendite int NULL"
        Ssql = Ssql & vbCrLf & " ,UltimaDataAcquistiR smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,UltimaDataVenditeR smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDefinitivo1 int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDefinitivo2 int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDefinitivo3 int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDefinitivo4 int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDefinitivo5 int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDefinitivo6 int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDefinitivo7 int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDefinitivo8 int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDefinitivo9 int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDefinitivo10 int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDefinitivo11 int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDefinitivo12 int NULL"
        Ssql = Ssql & vbCrLf & " ,Liquidazione int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoDefinitivoAnno int NULL"
        Ssql = Ssql & vbCrLf & " ,UltimaPaginaAcquisti int NULL"
        Ssql = Ssql & vbCrLf & " ,UltimaPaginaVendite int NULL"
        Ssql = Ssql & vbCrLf & " ,Intra bit NOT NULL  DEFAULT (0)"
        ' An insert that omits Descrizione stores 'Sezionale Iva', and one that omits Intra stores
        ' 0. An explicit NULL is refused for either column.
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (255)  NOT NULL  DEFAULT ('Sezionale Iva')"
        Ssql = Ssql & vbCrLf & " ,UltimaDataCorrispettiviV smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,UltimaDataCorrispettiviR smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,UltimoCorrispVendite int NULL"
        Ssql = Ssql & vbCrLf & " ,AreaAttivita nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' IdSezionale links a sigla to a sezionale only by value. This statement declares no key
        ' or constraint between the two tables.
        Ssql = "CREATE TABLE  IvaSezionaliSigle ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdSezionale int NULL"
        Ssql = Ssql & vbCrLf & " ,Sigla nvarchar (10)  NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        'Lo Script over.. si aspetta un int Not Null.. ho impostato (1001)
        Ssql = "CREATE TABLE  IvaTabellaContiUtili ("
        ' ID has neither IDENTITY nor DEFAULT, so each insert must supply it explicitly. The IdNum
        ' identity at the end of the column list is the only generated value.
        Ssql = Ssql & vbCrLf & " ID int NOT NULL "
        Ssql = Ssql & vbCrLf & " ,Description nvarchar (100)  NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NOT NULL Default (1001)" '01/11/2019
        ' Tasso keeps four decimal places, so 3.125 is stored as 3.1250, while the amount columns
        ' elsewhere keep two.
        Ssql = Ssql & vbCrLf & " ,Tasso Decimal(18,4) NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' DetrazioneIva defaults to 0, so a new treatment type counts as not deductible unless the
        ' insert sets it to 1.
        Ssql = "CREATE TABLE  IvaTipoTrattamento ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Sigla nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,Tipo int NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (25)  NULL"
        Ssql = Ssql & vbCrLf & " ,DetrazioneIva bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  IvaTraCorrispettivi ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,idtipo int NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' Repeats IvaTipoTrattamento's Sigla, Tipo, Descrizione and DetrazioneIva columns, and
        ' adds Articolo, Aliquota, QuotaDetrazione and Code.
        Ssql = "CREATE TABLE  IvaTrattamento ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Sigla nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,Tipo int NULL"
        Ssql = Ssql & vbCrLf & " ,Articolo nvarchar (10)  NULL"
        Ssql = Ssql & vbCrLf & " ,Aliquota Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (25)  NULL"
        Ssql = Ssql & vbCrLf & " ,DetrazioneIva bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,QuotaDetrazione Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Code nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' LiquidazioneIva has no NOT NULL column except the trailing IdNum identity. Every figure,
        ' including Sigla and Periodo, may be null, and amounts come in A-prefixed and V-prefixed
        ' groups with separate Valuta and Euro columns.
        Ssql = "CREATE TABLE  LiquidazioneIva ("
        Ssql = Ssql & vbCrLf & " Sigla nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,SezIva int NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,Aliquota Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,QuotaDeduzione Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        Ssql = Ssql & vbCrLf & " ,AImponibileValuta DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,AImponibileEuro DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,AIvaDeducibile DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,AIvaNonDeducibile DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,VImponibileValuta DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,VImponibileEuro DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,VIvaDebito DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,VCorrispettivoValuta DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,VCorrispettivoEuro DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,VIvaCorrispettivo DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Periodo smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        Exit Sub
errore:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

    ''' <summary>
    ''' Creates the three loan tables Mutui, MutuiRate and MutuiTipi, with the same resume-on-error
    ''' handling.
    ''' </summary>
    Private Sub Mutui()
        On Error GoTo errore
        Ssql = "CREATE TABLE  Mutui ("
        Ssql = Ssql & vbCrLf & " Id int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,DataDecorrenza smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,NrRate smallint NULL"
        Ssql = Ssql & vbCrLf & " ,PeriodoPagamento smallint NULL"
        Ssql = Ssql & vbCrLf & " ,DataAdeguamento smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,Idbanca int NULL"
        ' Aliva, RiscattoNetto and AnticipoNetto default to 0, so an insert that leaves them out
        ' stores 0 rather than null, and arithmetic on them never meets a null.
        Ssql = Ssql & vbCrLf & " ,Aliva Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,RiscattoNetto Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,AnticipoNetto Decimal(18,2) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,CapitaleNetto Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamentoNetto Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Fisso bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IDTipoDebito int NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,DataTransazione datetime NULL"
        Ssql = Ssql & vbCrLf & " ,PrimaScadenza datetime NULL"
        Ssql = Ssql & vbCrLf & " ,IDContoCespite int NULL"
        Ssql = Ssql & vbCrLf & " ,IdContoDebito int NULL"
        Ssql = Ssql & vbCrLf & " ,IdFornitore int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoAnticipo Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,DataScadenzaAnticipo datetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataAnticipo datetime NULL"
        ' Unlike the int NumeroTransazione above, this counterpart is Decimal(18,0). It holds
        ' whole numbers of up to 18 digits and defaults to 0.
        Ssql = Ssql & vbCrLf & " ,NumeroTransazioneAnticipo Decimal(18,0) NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Capitale Decimal(18,2) NULL"
        ' Tassopassivo keeps four decimals, matching the numeric(18,4) TassoPassivo column in
        ' MutuiRate.
        Ssql = Ssql & vbCrLf & " ,Tassopassivo Decimal(18,4) NULL"
        Ssql = Ssql & vbCrLf & " ,Interessi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Importopagamento Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  MutuiRate ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,DataDecorrenza smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataPagamento smalldatetime NULL"
        ' Capitale is int here, while the same-named column in Mutui is Decimal(18,2), so values
        ' stored here have no cents.
        Ssql = Ssql & vbCrLf & " ,Capitale int NULL"
        Ssql = Ssql & vbCrLf & " ,TassoPassivo numeric (18,4)  NULL"
        ' RataNr and NrRate are smallint, so neither can exceed 32767.
        Ssql = Ssql & vbCrLf & " ,RataNr smallint NULL"
        Ssql = Ssql & vbCrLf & " ,NrRate smallint NULL"                'Numero di rate..(CalcolaRate)
        Ssql = Ssql & vbCrLf & " ,Interessi Decimal(18,2) NULL"         'Ex Numero di criterio giorni(Calcola Rate)
        Ssql = Ssql & vbCrLf & " ,ImportoPagamento  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,PeriodoPagamento smallint NULL"
        Ssql = Ssql & vbCrLf & " ,Giorno smallint NULL"
        Ssql = Ssql & vbCrLf & " ,DataAdeguamento smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,Idbanca int NULL"
        ' Pagato and Scegli both default to 0, so a newly inserted row counts as unpaid and
        ' unselected until it is updated.
        Ssql = Ssql & vbCrLf & " ,Pagato bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,idpagato int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamentoNetto Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,DataTransazione datetime NULL"
        Ssql = Ssql & vbCrLf & " ,Spese Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Scegli bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' MutuiTipi is a two-column list: a generated IdNum plus a description of up to 525
        ' characters.
        Ssql = "CREATE TABLE  MutuiTipi ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (525)  NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        Exit Sub
errore:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

    ''' <summary>
    ''' Creates five tables, four of which are tied to a note: NotaDescrizone, NotaDettaglio and
    ''' NotaIntestazione all carry an IdNota decimal(18,0) column defaulting to 0, while
    ''' NoteDiDebito uses an int IDNota.
    ''' </summary>
    Private Sub NoteDebito()
        On Error GoTo errore
        Ssql = "CREATE TABLE  NaturaServizi ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  NotaDescrizone ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        ' A row inserted without IdNota gets 0. No key links it to the other note tables, so rows
        ' are matched on the value alone.
        Ssql = Ssql & vbCrLf & " ,IdNota decimal (18,0)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (4000)  NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  NotaDettaglio ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdNota decimal (18,0)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (4000)  NULL"
        Ssql = Ssql & vbCrLf & " ,PrezzoUnitario Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,TrattamentoIva nvarchar (5) NULL"
        Ssql = Ssql & vbCrLf & " ,AliquotaIva DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,idProgetto int NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IdSede int NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IdConto int NOT NULL  DEFAULT (0)"
        ' Leaving out QuotaDeduzione stores 100 and leaving out TassoCambio stores 1, so a bare
        ' detail row is fully deductible and converted one to one.
        Ssql = Ssql & vbCrLf & " ,QuotaDeduzione Decimal(18,2) NOT NULL  DEFAULT (100)"
        Ssql = Ssql & vbCrLf & " ,TassoCambio Decimal(18,4) NOT NULL  DEFAULT (1)"
        Ssql = Ssql & vbCrLf & " ,IdNotaDettaglio decimal (18,0)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' The header repeats the same six address columns three times: unprefixed, with the
        ' Spedizione suffix and with the Amministrazione suffix. Each block ends with its own
        ' IdStato column.
        Ssql = "CREATE TABLE  NotaIntestazione ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdNota decimal (18,0)  NOT NULL  DEFAULT (0)"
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
        Ssql = Ssql & vbCrLf & " ,idgruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoNota DECIMAL (18,2)  NULL"
        ' IdSede defaults to 1 here, while NotaDettaglio's IdSede defaults to 0.
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)" '14/08/2019
        Ssql = Ssql & vbCrLf & " ,SezIva int NULL"
        Ssql = Ssql & vbCrLf & " ,TipoIva nvarchar (2)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroNota int NULL"
        Ssql = Ssql & vbCrLf & " ,DataNota datetime NULL"
        Ssql = Ssql & vbCrLf & " ,TraIva int NULL"
        Ssql = Ssql & vbCrLf & " ,TassoCambio Decimal(18,4)   NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int   NULL" '03/02/2020
        Ssql = Ssql & vbCrLf & " ,IdBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,IdAttivita int NULL"
        ' IdOrdine is Decimal(18,2) even though it is an identifier, so it accepts fractional
        ' values such as 12.50.
        Ssql = Ssql & vbCrLf & " ,IdOrdine Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' NoteDiDebito pairs each group and account with a Cp counterpart, defaults IdSede to 1
        ' and Seleziona to 0, and places its IdNum identity last.
        Ssql = "CREATE TABLE  NoteDiDebito ("
        Ssql = Ssql & vbCrLf & " IDNota int NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppoCp int NULL"
        Ssql = Ssql & vbCrLf & " ,IDConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IDContoCp int NULL"
        Ssql = Ssql & vbCrLf & " ,DataTransazione datetime NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)" '14/08/2019
        Ssql = Ssql & vbCrLf & " ,DataNotaDebito datetime NULL"
        Ssql = Ssql & vbCrLf & " ,QuotaForfait Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,EuroImponibile Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,EuroDepositi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (100)  NULL"
        Ssql = Ssql & vbCrLf & " ,Seleziona bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IdNumeroTransazioneRegistrato int NULL"
        Ssql = Ssql & vbCrLf & " ,IdSedeRegistrato int NULL"
        Ssql = Ssql & vbCrLf & " ,idValuta int NULL"
        Ssql = Ssql & vbCrLf & " ,IdSedeAmm int NULL"
        Ssql = Ssql & vbCrLf & " ,IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        Exit Sub
errore:
        MsgBox(Err.Description)
        ' The saved command is the NoteDiDebito or note-table statement that was being run when
        ' the error occurred, because each Execute directly follows its own assignment to Ssql.
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

End Module
