' Builds the scratch tables that offer and order printouts are filled into, dropping and
' recreating them on each call so every run starts empty. Each table name ends with NomePc, so
' each distinct NomePc value gets its own set of tables. CreaStampaOfferta makes Offerta,
' TotaliIva and PiedeOfferta. CreaStampaOrdine makes Ordine, TotaliIva, PiedeOrdine and
' ScadenzeFattura, then calls CreaFatture. Both subs share the TotaliIva name, so the last one to
' run decides its layout. Statements are passed as T-SQL text to EseguiSqlCommTmp after
' ApriDataBases.ApriTabT, and cn_temp is closed at the end.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System

Partial Module EmissioneFattura

    ''' <summary>
    ''' Recreates the offer print tables. The drops run first, with errors ignored, and the creates
    ''' run after them under an error handler that reports each failure and carries on.
    ''' </summary>
    Public Sub CreaStampaOfferta()


        ' A DROP fails whenever its table does not exist yet, as on the first run for a given
        ' NomePc. Resume Next skips those expected failures.
        On Error Resume Next
        ApriDataBases.ApriTabT()
        sql = " drop TABLE Offerta" & NomePc

        EseguiSqlCommTmp(sql)

        ' TotaliIva is also dropped and recreated by CreaStampaOrdine, so the two subs overwrite
        ' each other's copy for the same NomePc.
        sql = " drop TABLE TotaliIva" & NomePc
        EseguiSqlCommTmp(sql)

        sql = " drop TABLE  PiedeOfferta" & NomePc
        EseguiSqlCommTmp(sql)

        ' From here on, an error jumps to L0. The handler shows the message and resumes at the
        ' statement after the failing one, so a failed CREATE does not stop the later CREATEs or
        ' the Close.
        On Error GoTo L0

        ' One flat table holds a whole document per row: customer data, three address blocks
        ' (plain, Spedizione, Amministrazione), document fields and line fields. IdNum is an
        ' IDENTITY column, so rows are numbered 1, 2, 3… in insert order.
        sql = " CREATE TABLE Offerta" & NomePc
        sql = sql & vbCrLf & "     ("
        sql = sql & vbCrLf & "     IdNum int NOT NULL IDENTITY (1, 1),"
        sql = sql & vbCrLf & "     IdFattura decimal(18, 0) NULL,"
        sql = sql & vbCrLf & "     IdContatto int NULL,"
        ' Columns declared not null default 0 read back as 0 when an INSERT leaves them out, so
        ' sums over them never meet NULL.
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
        ' Ref_Nr, Scadenze and descrizione here hold at most 3000 characters, while the Ordine
        ' table allows 4000.
        sql = sql & vbCrLf & "     Ref_Nr nvarchar(3000) NULL,"
        sql = sql & vbCrLf & "     Scadenze nvarchar(3000) NULL,"
        sql = sql & vbCrLf & "     IDTrasportatore int NULL,"
        sql = sql & vbCrLf & "     IDporto int NULL,"
        sql = sql & vbCrLf & "     NumeroTransazione int NULL,"
        sql = sql & vbCrLf & "     DataTransazione smalldatetime NULL,"
        sql = sql & vbCrLf & "     IDConto int NULL,"
        sql = sql & vbCrLf & "     Importofattura decimal(19, 4) not NULL default 0,"
        sql = sql & vbCrLf & "     ImportoIva decimal(19, 4) not NULL default 0,"
        sql = sql & vbCrLf & "     idgruppo int NULL,"
        sql = sql & vbCrLf & "     SezIva int NULL,"
        sql = sql & vbCrLf & "     TipoIva nvarchar(2) NULL,"
        sql = sql & vbCrLf & "     NumeroFattura int NULL,"
        sql = sql & vbCrLf & "     Dataordine smalldatetime NULL,"
        sql = sql & vbCrLf & "     DataOfferta smalldatetime NULL,"
        sql = sql & vbCrLf & "     DataScadenza smalldatetime NULL,"
        sql = sql & vbCrLf & "     DataConsegna smalldatetime NULL,"
        sql = sql & vbCrLf & "     TraIva int NULL,"
        sql = sql & vbCrLf & "     TassoCambio float(53) NULL,"
        sql = sql & vbCrLf & "     idpagamento int NULL,"


        ' The line-level columns come in Offerta/Ordine pairs (quantity, price, percentage,
        ' amount, discount, refunds), so one row can carry offer and order values side by side.
        sql = sql & vbCrLf & "     IdOfferta decimal(18, 0) NULL,"
        sql = sql & vbCrLf & "     IdOrdine decimal(18, 0) NULL,"
        sql = sql & vbCrLf & "     IdTipoOrdine int NULL,"
        sql = sql & vbCrLf & "     Idlistino int NULL,"
        sql = sql & vbCrLf & "     Idbolla decimal(18, 0) NULL,"
        sql = sql & vbCrLf & "     QuantitàOrdine decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     QuantitàOfferta decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     PrezzoOfferta decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     PrezzoOrdine decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     Peso Money not NULL default 0,"
        ' Both day counts default to 0 rather than NULL when an insert omits them.
        sql = sql & vbCrLf & "     GGConsegnaOrdine int not  NULL default 0,"
        sql = sql & vbCrLf & "     GGConsegnaArt int not nULL default 0,"
        sql = sql & vbCrLf & "     PercValoreOfferta decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     PercValoreOrdine decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     ImportoOrdine decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     ImportoOfferta decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     AliquotaIva decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     TraIva1 int NULL,"
        sql = sql & vbCrLf & "     QuotaDeduzione decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     idOffertaDettaglio decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     idArticolo int NULL,"
        sql = sql & vbCrLf & "     ScontoOfferta decimal(19, 4) not null default 0,"
        sql = sql & vbCrLf & "     ScontoOrdine decimal(19, 4) not null default 0,"
        sql = sql & vbCrLf & "     DataConsegnaArt smalldatetime  NULL, "
        sql = sql & vbCrLf & "     unmisura nvarchar(20) NULL,"
        sql = sql & vbCrLf & "     descrizione nvarchar(3000) NULL,"

        ' Tipo, Sigla, DesTraiva and TipoTrattamento have the same widths as in TotaliIva here, so
        ' values copied from a row into the totals fit.
        sql = sql & vbCrLf & " Posizione int NULL,"
        sql = sql & vbCrLf & " Tipo int NULL, "
        sql = sql & vbCrLf & " Sigla nvarchar(5) NULL, "
        sql = sql & vbCrLf & " DesTraiva nvarchar(25) NULL, "
        sql = sql & vbCrLf & " TipoTrattamento nvarchar(5) NULL,"

        sql = sql & vbCrLf & "     Iva decimal(19, 4) NULL,"
        ' All refund, discount and total amounts default to 0, so a row inserted without them
        ' still sums correctly.
        sql = sql & vbCrLf & "     RmborsoIncassoOfferta decimal(19, 4) not NULL default 0 ,"
        sql = sql & vbCrLf & "     RmborsoSpedizioneOfferta decimal(19, 4) not NULL default 0,"
        sql = sql & vbCrLf & "     RmborsoIncassoOrdine decimal(19, 4) not NULL default 0 ,"
        sql = sql & vbCrLf & "     RmborsoSpedizioneOrdine decimal(19, 4) not NULL default 0,"
        sql = sql & vbCrLf & "     ImportoScontoClienteOfferta decimal(19, 4) not NULL default 0,"
        sql = sql & vbCrLf & "     ImportoScontoClienteOrdine decimal(19, 4) not NULL default 0,"
        sql = sql & vbCrLf & "     ImportoTotaleOfferta decimal(19, 4) not NULL default 0,"
        sql = sql & vbCrLf & "     ImportoTotaleOrdine decimal(19, 4) not NULL default 0,"
        ' BancaAppoggio is the last column and has no trailing comma. A column added after it
        ' needs a comma on this line, or the CREATE fails and is reported through L0.
        sql = sql & vbCrLf & "     BancaAppoggio nvarchar(255) NULL"
        sql = sql & vbCrLf & "     ) "
        EseguiSqlCommTmp(sql)

        ' TotaliIva in this version gives TipoTrattamento 25 characters. CreaStampaOrdine gives it
        ' 5, so the width depends on which sub ran last.
        sql = "CREATE TABLE TotaliIva" & NomePc
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " Aliquota decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " Iva decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " Imponibile decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " Tipo int NULL, "
        sql = sql & vbCrLf & " Sigla nvarchar(5) NULL, "
        sql = sql & vbCrLf & " DesTraiva nvarchar(25) NULL, "
        sql = sql & vbCrLf & " TipoTrattamento nvarchar(25) NULL,"

        ' The id IDENTITY column numbers totals rows in insert order, starting at 1.
        sql = sql & vbCrLf & " id int NOT NULL IDENTITY (1, 1)"
        sql = sql & vbCrLf & " )"
        EseguiSqlCommTmp(sql)

        ' PiedeOfferta holds Aliquota, Imponibile and a descrizione of up to 3000 characters per
        ' row, numbered by its own identity id.
        sql = "CREATE TABLE  PiedeOfferta" & NomePc
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " Aliquota decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " Imponibile decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " descrizione nvarchar(3000) NULL, "
        sql = sql & vbCrLf & " Sigla nvarchar(5) NULL, "
        sql = sql & vbCrLf & " TipoTrattamento nvarchar(5) NULL,"
        sql = sql & vbCrLf & " id int NOT NULL IDENTITY (1, 1)"
        sql = sql & vbCrLf & " )"
        EseguiSqlCommTmp(sql)

        ' This line is also reached after a reported CREATE failure, because the handler resumes
        ' rather than leaving the sub.
        cn_temp.Close()

        ' Exit Sub keeps the normal path from falling into the L0 handler.
        Exit Sub
L0:

        ' Shows the error text, then Resume Next continues with the statement after the one that
        ' raised. Several failing CREATEs therefore give one message each.
        MsgBox(Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Recreates the order print tables, including ScadenzeFattura, closes cn_temp and then calls
    ''' CreaFatture. The error handling is the same as in CreaStampaOfferta: drops ignore errors,
    ''' creates report them and continue.
    ''' </summary>
    Public Sub CreaStampaOrdine()


        ' The drops are expected to fail when the tables are absent, and Resume Next skips those
        ' failures.
        On Error Resume Next
        ApriDataBases.ApriTabT()
        sql = " drop TABLE Ordine" & NomePc

        EseguiSqlCommTmp(sql)

        sql = " drop TABLE TotaliIva" & NomePc
        EseguiSqlCommTmp(sql)

        sql = " drop TABLE  PiedeOrdine" & NomePc
        EseguiSqlCommTmp(sql)


        ' ScadenzeFattura is dropped and created only by this sub, not by CreaStampaOfferta.
        sql = " drop TABLE ScadenzeFattura" & NomePc
        EseguiSqlCommTmp(sql)

        On Error GoTo L0

        ' Same address and document layout as the Offerta table, with order-only line columns.
        ' Ref_Nr, Scadenze and descrizione here allow 4000 characters.
        sql = " CREATE TABLE Ordine" & NomePc
        sql = sql & vbCrLf & "     ("
        sql = sql & vbCrLf & "     IdNum int NOT NULL IDENTITY (1, 1),"
        sql = sql & vbCrLf & "     IdFattura decimal(18, 0) NULL,"
        sql = sql & vbCrLf & "     IdContatto int NULL,"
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
        sql = sql & vbCrLf & "     IDTrasportatore int NULL,"
        sql = sql & vbCrLf & "     DataConsegna smalldatetime NULL,"
        sql = sql & vbCrLf & "     NumeroTransazione int NULL,"
        ' DataTransazione, Datafattura and Dataordine are datetime here, while the matching date
        ' columns in Offerta are smalldatetime, which holds only whole minutes.
        sql = sql & vbCrLf & "     DataTransazione datetime NULL,"
        sql = sql & vbCrLf & "     IDConto int NULL,"
        sql = sql & vbCrLf & "     Importofattura decimal(19, 4) not NULL default 0,"
        sql = sql & vbCrLf & "     ImportoIva decimal(19, 4) not NULL default 0,"
        sql = sql & vbCrLf & "     idgruppo int NULL,"
        sql = sql & vbCrLf & "     SezIva int NULL,"
        sql = sql & vbCrLf & "     TipoIva nvarchar(2) NULL,"
        sql = sql & vbCrLf & "     NumeroFattura int NULL,"
        sql = sql & vbCrLf & "     Datafattura datetime NULL,"
        sql = sql & vbCrLf & "     Dataordine datetime NULL,"
        sql = sql & vbCrLf & "     TraIva int NULL,"
        sql = sql & vbCrLf & "     TassoCambio float(53) NULL,"
        sql = sql & vbCrLf & "     idpagamento int NULL,"


        sql = sql & vbCrLf & "     IdOrdine decimal(18, 0) NULL,"
        sql = sql & vbCrLf & "     IdTipoOrdine int NULL,"
        sql = sql & vbCrLf & "     Idlistino int NULL,"
        sql = sql & vbCrLf & "     Idbolla decimal(18, 0) NULL,"
        ' Three quantity columns per line: QuantitàOrdinata, Quantità and QuantitàConsegnata, each
        ' with a matching amount column further down (ImportoConsegna, ImportoConsegnata).
        sql = sql & vbCrLf & "     QuantitàOrdinata decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     Quantità decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     QuantitàConsegnata decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     Prezzo decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     Peso Money not NULL default 0,"
        ' ImportoValuta and ImportoEuro sit next to the row-level TassoCambio, so a line can carry
        ' both currency amounts.
        sql = sql & vbCrLf & "     ImportoValuta decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     ImportoEuro decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     ImportoConsegna decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     ImportoConsegnata decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     AliquotaIva decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     TraIva1 int NULL,"
        sql = sql & vbCrLf & "     QuotaDeduzione decimal(19, 4) NULL,"
        sql = sql & vbCrLf & "     idOrdineDettaglio decimal(18, 0) NULL,"
        sql = sql & vbCrLf & "     idArticolo int NULL,"


        ' ScontoArt defaults to 0 when omitted, like the discount columns in Offerta.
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

        ' BancaAppoggio closes the column list without a trailing comma, and any column added
        ' after it needs one.
        sql = sql & vbCrLf & "     BancaAppoggio nvarchar(255) NULL"
        sql = sql & vbCrLf & "     ) "
        EseguiSqlCommTmp(sql)

        ' TotaliIva again, this time with TipoTrattamento at 5 characters, matching the Ordine and
        ' PiedeOrdine columns.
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

        sql = "CREATE TABLE  PiedeOrdine" & NomePc
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " Aliquota decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " Imponibile decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " descrizione nvarchar(4000) NULL, "
        sql = sql & vbCrLf & " Sigla nvarchar(5) NULL, "
        sql = sql & vbCrLf & " TipoTrattamento nvarchar(5) NULL,"
        sql = sql & vbCrLf & " id int NOT NULL IDENTITY (1, 1)"
        sql = sql & vbCrLf & " )"
        EseguiSqlCommTmp(sql)

        ' ScadenzeFattura stores rows of DataScadenza, Importo, idpagamento and RataNr, and its
        ' identity id numbers them in insert order.
        sql = "CREATE TABLE ScadenzeFattura" & NomePc
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " DataScadenza smalldatetime NULL,"
        sql = sql & vbCrLf & " Importo decimal(19, 4) NULL,"
        sql = sql & vbCrLf & " idpagamento int NULL,"
        sql = sql & vbCrLf & " RataNr int NULL,"
        sql = sql & vbCrLf & " id int NOT NULL IDENTITY (1, 1)"
        sql = sql & vbCrLf & " )"
        EseguiSqlCommTmp(sql)


        ' cn_temp is closed before CreaFatture runs.
        cn_temp.Close()
        ' CreaFatture is reached even after a failed CREATE, because the L0 handler resumes
        ' instead of exiting.
        CreaFatture()
        Exit Sub
L0:

        MsgBox(Err.Description)
        ' Resumes at the statement after the failing one, so the remaining CREATEs, the Close and
        ' CreaFatture still run.
        Resume Next

    End Sub


End Module
