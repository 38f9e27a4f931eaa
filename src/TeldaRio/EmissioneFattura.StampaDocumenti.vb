' Builds the scratch tables that the printing of delivery notes, invoices and credit notes is laid
' out from. Each table name ends in NomePc, so every NomePc value gets its own set. Each sub
' follows the same order. It calls ApriTabT and then drops its tables with errors silenced, so a
' table that does not exist yet is simply skipped. It then creates the tables again, empty, under
' an error handler. That handler shows the message and goes on with the next statement. The sub
' must run before anything fills these tables, because each run throws away whatever rows they
' held.
Partial Module EmissioneFattura


    Public Sub CreaStampaBolla()
        ' Errors are ignored while dropping, because on the first run for a given NomePc none of
        ' these tables exist and DROP TABLE would fail.
        On Error Resume Next
        ' ApriTabT is called before any SQL is sent, so the drops and creates below always run
        ' after it.
        ApriTabT()

        ' The name is joined straight onto the text: a NomePc of "PC01" gives "drop TABLE
        ' BollaPC01".
        sql = " drop TABLE Bolla" & NomePc
        EseguiSqlCommTmp(sql)
        sql = " drop TABLE PiedeBolla" & NomePc
        EseguiSqlCommTmp(sql)


        ' From here on, an error no longer passes silently; it jumps to L0, so a failed CREATE is
        ' shown to the user.
        On Error GoTo L0

        ' Bolla is one wide table. Each row holds the document header, three address blocks
        ' (customer, shipping, administration) and the fields of a single line, so the header
        ' values repeat on every line row.
        sql = " CREATE TABLE Bolla" & NomePc
        sql = sql & vbCrLf & "     ("
        ' IdNum counts rows 1, 2, 3 in the order they are inserted, which gives a stable order for
        ' reading the lines back.
        sql = sql & vbCrLf & "     IdNum int NOT NULL IDENTITY (1, 1),"
        sql = sql & vbCrLf & "     IdBolla decimal(18, 0) NULL,"
        sql = sql & vbCrLf & "     IdContatto int NULL,"
        ' A column declared NOT NULL DEFAULT 0 stores 0 when an INSERT leaves it out, so readers
        ' get 0 here rather than NULL.
        sql = sql & vbCrLf & "     ScontoCliente decimal(19, 4) not null default 0,"
        sql = sql & vbCrLf & "     NomeSocietà nvarchar(255) NULL,"
        sql = sql & vbCrLf & "     Indirizzo nvarchar(255) NULL,"
        sql = sql & vbCrLf & "     Città nvarchar(255) NULL,"
        sql = sql & vbCrLf & "     StatoOProvincia nvarchar(20) NULL,"
        sql = sql & vbCrLf & "     CAP nvarchar(20) NULL,"
        sql = sql & vbCrLf & "     IdStato int NULL,"
        sql = sql & vbCrLf & "     NomeSocietàSpedizione nvarchar(255) NULL,"
        sql = sql & vbCrLf & "     IndirizzoSpedizione nvarchar(255) NULL,"
        sql = sql & vbCrLf & "     CittàSpedizione nvarchar(255) NULL,"
        sql = sql & vbCrLf & "     StatoOProvinciaSpedizione nvarchar(20) NULL,"
        sql = sql & vbCrLf & "     CAPSpedizione nvarchar(20) NULL,"
        sql = sql & vbCrLf & "     IdStatoSpedizione int NULL,"
        sql = sql & vbCrLf & "     NomeSocietàAmministrazione nvarchar(255) NULL,"
        sql = sql & vbCrLf & "     IndirizzoAmministrazione nvarchar(255) NULL,"
        sql = sql & vbCrLf & "     CittàAmministrazione nvarchar(255) NULL,"
        sql = sql & vbCrLf & "     StatoOProvinciaAmministrazione nvarchar(20) NULL,"
        sql = sql & vbCrLf & "     CAPAmministrazione nvarchar(20) NULL,"
        sql = sql & vbCrLf & "     IdStatoAmministrazione int NULL,"
        sql = sql & vbCrLf & "     Ref_Nr nvarchar(4000) NULL,"
        sql = sql & vbCrLf & "     Scadenze nvarchar(4000) NULL,"
        sql = sql & vbCrLf & "     NumeroTransazione int NULL,"
        sql = sql & vbCrLf & "     DataTransazione datetime NULL,"
        sql = sql & vbCrLf & "     IDConto int NULL,"
        ' idporto defaults to 1, not 0, when it is not supplied.
        sql = sql & vbCrLf & "     idporto int not null default 1,"
        sql = sql & vbCrLf & "     IDTrasportatore int NULL,"
        sql = sql & vbCrLf & "     DataConsegna smalldatetime NULL,"
        sql = sql & vbCrLf & "     Importofattura decimal(19, 4) not NULL default 0,"
        sql = sql & vbCrLf & "     ImportoIva decimal(19, 4) not NULL default 0,"
        sql = sql & vbCrLf & "     idgruppo int NULL,"
        sql = sql & vbCrLf & "     SezIva int NULL,"
        sql = sql & vbCrLf & "     TipoIva nvarchar(2) NULL,"
        sql = sql & vbCrLf & "     NumeroBolla int NULL,"
        sql = sql & vbCrLf & "     DataBolla datetime NULL,"
        ' Numerofattura is an int defaulting to 0 in Bolla, whereas the Fattura table below
        ' declares NumeroFattura as nvarchar(50).
        sql = sql & vbCrLf & "     Numerofattura int not NULL default 0,"
        sql = sql & vbCrLf & "     TraIva int NULL,"
        sql = sql & vbCrLf & "     TassoCambio float(53) NULL,"
        sql = sql & vbCrLf & "     idpagamento int NULL,"
        sql = sql & vbCrLf & "     IdOrdine decimal(18, 0) NULL,"
        sql = sql & vbCrLf & "     IdTipoOrdine int NULL,"
        sql = sql & vbCrLf & "     Idlistino int NULL,"
        sql = sql & vbCrLf & "     Quantità decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     QuantitàNoleggio decimal(19, 4) NULL,"
        ' The scales differ: Peso keeps 3 decimals and PesoTotale keeps 2. So 12.345 inserted into
        ' PesoTotale is rounded by SQL Server to 12.35.
        sql = sql & vbCrLf & "     Peso decimal(19, 3) not NULL default 0,"
        sql = sql & vbCrLf & "     PesoNoleggio decimal(19, 3) not NULL default 0,"
        sql = sql & vbCrLf & "     PesoTotale decimal(19, 2) not NULL default 0,"
        sql = sql & vbCrLf & "     Prezzo decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     MinimoCiclaggio decimal(19, 2) not NULL default 0,"
        sql = sql & vbCrLf & "     ImportoValuta decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     ImportoEuro decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     AliquotaIva decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     TraIva1 int NULL,"
        sql = sql & vbCrLf & "     QuotaDeduzione decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     idOrdineDettaglio decimal(18, 0) NULL,"
        sql = sql & vbCrLf & "     idArticolo int NULL,"
        sql = sql & vbCrLf & "     ScontoArt decimal(19, 4) not null default 0,"
        sql = sql & vbCrLf & "     unmisura nvarchar(20) NULL,"
        sql = sql & vbCrLf & "     descrizione nvarchar(4000) NULL,"
        sql = sql & vbCrLf & " Posizione int NULL,"
        sql = sql & vbCrLf & " Tipo int NULL, "
        sql = sql & vbCrLf & " Sigla nvarchar(5) NULL, "
        sql = sql & vbCrLf & " DesTraiva nvarchar(25) NULL, "
        sql = sql & vbCrLf & " TipoTrattamento nvarchar(5) NULL,"
        sql = sql & vbCrLf & "     Iva decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     RmborsoIncasso decimal(19, 4) not NULL default 0 ,"
        sql = sql & vbCrLf & "     RmborsoSpedizione decimal(19, 4) not NULL default 0,"
        sql = sql & vbCrLf & "     BancaAppoggio nvarchar(255) NULL"
        sql = sql & vbCrLf & "     ) "
        ' The whole CREATE goes out as one command. If it fails, L0 shows the error and Resume
        ' Next still goes on to create PiedeBolla.
        EseguiSqlCommTmp(sql)


        ' PiedeBolla holds footer rows, one per rate, with the rate, taxable amount, description
        ' and treatment code; id numbers them in insertion order.
        sql = "CREATE TABLE PiedeBolla" & NomePc
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " Aliquota decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " Imponibile decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " descrizione nvarchar(4000) NULL, "
        sql = sql & vbCrLf & " Sigla nvarchar(5) NULL, "
        sql = sql & vbCrLf & " TipoTrattamento nvarchar(5) NULL,"
        sql = sql & vbCrLf & " id int NOT NULL IDENTITY (1, 1)"
        sql = sql & vbCrLf & " )"
        EseguiSqlCommTmp(sql)

        ' Exit Sub stops the normal path from falling into the handler below.
        Exit Sub
L0:
        MsgBox(Err.Description)
        ' Resume Next continues at the statement after the one that failed. One bad CREATE
        ' therefore does not stop the rest, but the sub can end with some tables missing.
        Resume Next

    End Sub

    ''' <summary>
    ''' This sub rebuilds four tables for invoice printing: the header and line rows, the per-rate
    ''' VAT totals, the footer, and the payment due dates.
    ''' </summary>
    Public Sub CreaStampaFattura()
        On Error Resume Next
        ApriTabT()

        ' All four tables are dropped first, under the silenced handler, so a missing table causes
        ' no error.
        sql = " drop TABLE Fattura" & NomePc
        EseguiSqlCommTmp(sql)
        sql = " drop TABLE TotaliIva" & NomePc
        EseguiSqlCommTmp(sql)
        sql = " drop TABLE PiedeFattura" & NomePc
        EseguiSqlCommTmp(sql)
        sql = " drop TABLE ScadenzeFattura" & NomePc
        EseguiSqlCommTmp(sql)


        On Error GoTo L0

        ' Fattura is narrower than Bolla: NomeSocietà and Città allow only 50 characters, and it
        ' has no shipping or administration address columns.
        sql = " CREATE TABLE Fattura" & NomePc
        sql = sql & vbCrLf & "     ("
        sql = sql & vbCrLf & " IdNum int NOT NULL IDENTITY (1, 1),"
        sql = sql & vbCrLf & " IdContatto int NULL,"
        sql = sql & vbCrLf & " NomeSocietà nvarchar (50) NULL,"
        sql = sql & vbCrLf & " Indirizzo nvarchar (255) NULL,"
        sql = sql & vbCrLf & " Città nvarchar (50) NULL,"
        sql = sql & vbCrLf & " StatoOProvincia nvarchar (20) NULL,"
        sql = sql & vbCrLf & " CAP nvarchar (20) NULL,"
        sql = sql & vbCrLf & " IdStato int NULL,"
        sql = sql & vbCrLf & " NumeroTransazione int NULL,"
        sql = sql & vbCrLf & " DataTransazione datetime NULL,"
        sql = sql & vbCrLf & " IDConto int NULL,"
        sql = sql & vbCrLf & " Importofattura decimal (19,2) NULL,"
        sql = sql & vbCrLf & " ImportoIva decimal (19,2) NULL,"
        sql = sql & vbCrLf & " IdSede int NULL,"
        sql = sql & vbCrLf & " IdProgetto int NULL,"
        sql = sql & vbCrLf & " idgruppo int NULL,"
        sql = sql & vbCrLf & " SezIva int NULL,"
        sql = sql & vbCrLf & " TipoIva nvarchar (2) NULL,"
        sql = sql & vbCrLf & " NumeroFattura nvarchar(50) NULL,"
        sql = sql & vbCrLf & " DataFattura datetime NULL,"
        sql = sql & vbCrLf & " TraIva int NULL,"
        sql = sql & vbCrLf & " TassoCambio float NULL,"
        ' IDPagamento is declared float here, while ScadenzeFattura stores idpagamento as int.
        sql = sql & vbCrLf & " IDPagamento float NULL,"
        sql = sql & vbCrLf & " IdSedeCompetenza int NULL,"
        sql = sql & vbCrLf & " IdAttivita int NULL,"
        sql = sql & vbCrLf & " IdBanca int NULL,"
        sql = sql & vbCrLf & " IdFattura decimal (18,0) NULL,"
        sql = sql & vbCrLf & " tipo int NULL,"
        sql = sql & vbCrLf & " Sigla nvarchar (20) NULL,"
        sql = sql & vbCrLf & " destraiva nvarchar (20) NULL,"
        sql = sql & vbCrLf & " descrizione nvarchar(3000) NULL,"
        sql = sql & vbCrLf & " PrezzoUnitario money NULL,"
        sql = sql & vbCrLf & " AliquotaIvaDet decimal (19,2) NULL,"
        sql = sql & vbCrLf & " TraIvaDet int  NULL,"
        sql = sql & vbCrLf & " QuotaDeduzionedet float  NULL,"
        sql = sql & vbCrLf & " IdFatturaDettaglio  decimal(18, 0) null"
        sql = sql & vbCrLf & "     )"
        On Error GoTo L0

        ' The handler is already set to L0, so a failure here shows the message and the TotaliIva
        ' creation still follows.
        EseguiSqlCommTmp(sql)


        ' Tabella Totali IVA
        sql = "CREATE TABLE TotaliIva" & NomePc
        ' TotaliIva keeps one row per rate with the tax amount in Iva; PiedeFattura below has the
        ' same shape but no Iva column.
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " Aliquota decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " Iva decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " Imponibile decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " Tipo int NULL, "
        sql = sql & vbCrLf & " Sigla nvarchar(5) NULL, "
        sql = sql & vbCrLf & " DesTraiva nvarchar(25) NULL, "
        sql = sql & vbCrLf & " TipoTrattamento nvarchar(5) NULL,"
        sql = sql & vbCrLf & " id int NOT NULL IDENTITY (1, 1)"
        sql = sql & vbCrLf & " )"
        EseguiSqlCommTmp(sql)

        sql = "CREATE TABLE PiedeFattura" & NomePc
        ' PiedeFattura has the same column layout as PiedeBolla, ending with its own identity id.
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " Aliquota decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " Imponibile decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " descrizione nvarchar(4000) NULL, "
        sql = sql & vbCrLf & " Sigla nvarchar(5) NULL, "
        sql = sql & vbCrLf & " TipoTrattamento nvarchar(5) NULL,"
        sql = sql & vbCrLf & " id int NOT NULL IDENTITY (1, 1)"
        sql = sql & vbCrLf & " )"
        EseguiSqlCommTmp(sql)


        ' Tabella Scadenze
        sql = "CREATE TABLE ScadenzeFattura" & NomePc
        ' ScadenzeFattura holds one row per instalment: due date, amount, payment id and the
        ' instalment number in RataNr.
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " DataScadenza smalldatetime NULL,"
        sql = sql & vbCrLf & " Importo decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " idpagamento int NULL,"
        sql = sql & vbCrLf & " RataNr int NULL,"
        sql = sql & vbCrLf & " id int NOT NULL IDENTITY (1, 1)"
        sql = sql & vbCrLf & " )"

        EseguiSqlCommTmp(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' This sub drops and recreates Fattura, TotaliIva and ScadenzeFattura with the same
    ''' definitions that CreaStampaFattura uses. It neither drops nor creates PiedeFattura, so any
    ''' PiedeFattura table already present for this NomePc keeps its rows.
    ''' </summary>
    Public Sub CreaStampaNota()
        On Error Resume Next
        ApriTabT()

        sql = " drop TABLE Fattura" & NomePc
        EseguiSqlCommTmp(sql)
        sql = " drop TABLE TotaliIva" & NomePc
        EseguiSqlCommTmp(sql)
        sql = " drop TABLE ScadenzeFattura" & NomePc
        EseguiSqlCommTmp(sql)


        On Error GoTo L0

        ' The columns match CreaStampaFattura's Fattura table one for one, so the table has the
        ' same layout whichever of the two subs built it.
        sql = " CREATE TABLE Fattura" & NomePc
        sql = sql & vbCrLf & "("
        sql = sql & vbCrLf & " IdNum int NOT NULL IDENTITY (1, 1),"
        sql = sql & vbCrLf & " IdContatto int NULL,"
        sql = sql & vbCrLf & " NomeSocietà nvarchar (50) NULL,"
        sql = sql & vbCrLf & " Indirizzo nvarchar (255) NULL,"
        sql = sql & vbCrLf & " Città nvarchar (50) NULL,"
        sql = sql & vbCrLf & " StatoOProvincia nvarchar (20) NULL,"
        sql = sql & vbCrLf & " CAP nvarchar (20) NULL,"
        sql = sql & vbCrLf & " IdStato int NULL,"
        sql = sql & vbCrLf & " NumeroTransazione int NULL,"
        sql = sql & vbCrLf & " DataTransazione datetime NULL,"
        sql = sql & vbCrLf & " IDConto int NULL,"
        sql = sql & vbCrLf & " Importofattura decimal (19,2) NULL,"
        sql = sql & vbCrLf & " ImportoIva decimal (19,2) NULL,"
        sql = sql & vbCrLf & " IdSede int NULL,"
        sql = sql & vbCrLf & " IdProgetto int NULL,"
        sql = sql & vbCrLf & " idgruppo int NULL,"
        sql = sql & vbCrLf & " SezIva int NULL,"
        sql = sql & vbCrLf & " TipoIva nvarchar (2) NULL,"
        sql = sql & vbCrLf & " NumeroFattura nvarchar(50) NULL,"
        sql = sql & vbCrLf & " DataFattura datetime NULL,"
        sql = sql & vbCrLf & " TraIva int NULL,"
        sql = sql & vbCrLf & " TassoCambio float NULL,"
        sql = sql & vbCrLf & " IDPagamento float NULL,"
        sql = sql & vbCrLf & " IdSedeCompetenza int NULL,"
        sql = sql & vbCrLf & " IdAttivita int NULL,"
        sql = sql & vbCrLf & " IdBanca int NULL,"
        sql = sql & vbCrLf & " IdFattura decimal (18,0) NULL,"
        sql = sql & vbCrLf & " tipo int NULL,"
        sql = sql & vbCrLf & " Sigla nvarchar (20) NULL,"
        sql = sql & vbCrLf & " destraiva nvarchar (20) NULL,"
        sql = sql & vbCrLf & " descrizione nvarchar(3000) NULL,"
        sql = sql & vbCrLf & " PrezzoUnitario money NULL,"
        sql = sql & vbCrLf & " AliquotaIvaDet decimal (19,2) NULL,"
        sql = sql & vbCrLf & " TraIvaDet int  NULL,"
        sql = sql & vbCrLf & " QuotaDeduzionedet float  NULL,"
        sql = sql & vbCrLf & " IdFatturaDettaglio  decimal(18, 0) null"
        sql = sql & vbCrLf & "     )"
        On Error GoTo L0

        ' If this CREATE fails, the error is shown and the two CREATE statements that follow still
        ' run.
        EseguiSqlCommTmp(sql)

        ' Tabella Totali IVA
        sql = "CREATE TABLE TotaliIva" & NomePc
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " Aliquota decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " Iva decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " Imponibile decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " Tipo int NULL, "
        sql = sql & vbCrLf & " Sigla nvarchar(5) NULL, "
        sql = sql & vbCrLf & " DesTraiva nvarchar(25) NULL, "
        sql = sql & vbCrLf & " TipoTrattamento nvarchar(5) NULL,"
        sql = sql & vbCrLf & " id int NOT NULL IDENTITY (1, 1)"
        sql = sql & vbCrLf & " )"
        EseguiSqlCommTmp(sql)

        ' Tabella Scadenze
        sql = "CREATE TABLE ScadenzeFattura" & NomePc
        ' The due-date table has the same layout as the one CreaStampaFattura creates.
        sql = sql & vbCrLf & "("
        sql = sql & vbCrLf & " DataScadenza smalldatetime NULL,"
        sql = sql & vbCrLf & " Importo decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " idpagamento int NULL,"
        sql = sql & vbCrLf & " RataNr int NULL,"
        sql = sql & vbCrLf & " id int NOT NULL IDENTITY (1, 1)"
        sql = sql & vbCrLf & " )"
        EseguiSqlCommTmp(sql)
        ' Exit Sub keeps a successful run from reaching the handler.
        Exit Sub
L0:
        MsgBox(Err.Description)
        ' Execution carries on after the failed statement, matching the handlers in the other two
        ' subs.
        Resume Next

    End Sub

End Module
