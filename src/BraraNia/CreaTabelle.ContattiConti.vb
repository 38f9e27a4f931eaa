' Creates the contact, project and account, company-data, balance and deadline-file tables. It
' builds one CREATE TABLE statement at a time in the shared Ssql string and runs it on cn_Synchro.
' Each of the five Subs follows the same pattern: reset Ssql with the table name, append one
' column per line joined by vbCrLf, execute, then start the next table. Errors jump to a local
' handler that shows Err.Description, passes the failing Ssql text to SalvaInTxtComando and
' resumes, so one failed table does not stop the tables after it. No statement here declares a
' primary key or a foreign key, so the order of the CREATE TABLE calls carries no dependency.
Imports System.Math
Partial Module CreaTabelle
    ''' <summary>
    ''' Creates six tables: Contatti, ContattiDaElenco, ContattiIndAmm, contattiIndSped,
    ''' ContattiRinnovi and Funzione. Every one except Funzione has an IdContatto/IDContatto int
    ''' column with no constraint, so keeping rows tied to an existing contact is left to the code
    ''' that fills them.
    ''' </summary>
    Private Sub Contatti()
        ' The handler at errCreaTabelle resumes after the failing Execute. An error on one table,
        ' such as one that already exists, is reported and the following CREATE TABLE still runs.
        On Error GoTo errCreaTabelle


        ' Each block restarts Ssql with a plain assignment, which discards the previous statement;
        ' if this were an append, the earlier SQL would be sent again with the new table.
        Ssql = "CREATE TABLE  Contatti ("
        ' IDENTITY(1,1) numbers rows 1, 2, 3 and so on, so inserts leave IdNum out. It is not
        ' declared PRIMARY KEY, so nothing here indexes it.
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        ' Every column after the first starts with a leading comma, so a new column is added as
        ' one more " ," line placed before the closing parenthesis.
        Ssql = Ssql & vbCrLf & " ,IdContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,NomeSocietà nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Indirizzo nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,Città nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,StatoOProvincia nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,CAP nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdStato int NULL"
        Ssql = Ssql & vbCrLf & " ,IdTipoAnagrafica int NULL"
        ' An insert that leaves IdSede out gets 1, while an explicit NULL is rejected.
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,TelefonoUfficio nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFax nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,IndirizzoPostaElettronica nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,ChiamatoDa nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " ,Settore1 nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Settore2 nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Settore3 nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Natoa nvarchar (35)  NULL"
        Ssql = Ssql & vbCrLf & " ,ProvinciaNascita nvarchar (2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Il datetime NULL"
        Ssql = Ssql & vbCrLf & " ,Codicefiscale nvarchar (16)  NULL"
        Ssql = Ssql & vbCrLf & " ,PartitaIva nvarchar (13)  NULL"
        ' ABI and CAB are INT here but Decimal(18,2) in DatiAzienda, so values moved between the
        ' two tables change type.
        Ssql = Ssql & vbCrLf & " ,ABI INT   NULL"
        Ssql = Ssql & vbCrLf & " ,CAB INT   NULL"
        Ssql = Ssql & vbCrLf & " ,CCORRENTE nvarchar (20)  NULL"
        ' Decimal(18,2) keeps two decimals and up to 16 integer digits; a value such as 12.345 is
        ' stored rounded to 12.35.
        Ssql = Ssql & vbCrLf & " ,ImpHConsulente Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoMensile Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,ProvvigioniPM Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,ProvvigioniADV Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,DataInContr datetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataScaContr datetime NULL"
        Ssql = Ssql & vbCrLf & " ,IdGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroREA nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,CodiceDestinatario_FattEl nvarchar (7)  NULL"
        Ssql = Ssql & vbCrLf & " ,CodiceINPS nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,CodiceINAIL nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,RegimeFiscale nvarchar (4)  NULL"
        ' StatoLiquidazione cannot be NULL and defaults to 'LN'; DatiAzienda has the same column
        ' with the same default.
        Ssql = Ssql & vbCrLf & " ,StatoLiquidazione nvarchar (2) NOT NULL Default 'LN'"
        ' Ten columns share this fragment. Sel is a NOT NULL bit, so each new row starts with Sel
        ' = 0.
        Ssql = Ssql & vbCrLf & " ,Mnemo nvarchar (50)  NULL, Sesso nvarchar (1)  NULL, Badge nvarchar (20)  NULL, Banca nvarchar (100)  NULL, Cin nvarchar (5)  NULL, Iban nvarchar (50)  NULL, Bic nvarchar (12)  NULL, Intestatario nvarchar (50)  NULL, Sel bit NOT NULL  DEFAULT (0), IdTraIva int NULL"
        Ssql = Ssql & vbCrLf & " )"
        ' If this Execute fails, control reaches errCreaTabelle with Ssql still holding this
        ' statement, which is the text the handler saves.
        cn_Synchro.Execute(Ssql)



        Ssql = "CREATE TABLE  ContattiDaElenco ("
        ' Here the identity column is named IDFunzione, and ChiamatoDa is an int, whereas in
        ' Contatti it is nvarchar(50).
        Ssql = Ssql & vbCrLf & " IDFunzione int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IDContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,TelefonoUfficio nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,TelefonoCellulare nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFax nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,IndirizzoPostaElettronica nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Nome nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Cognome nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Funzione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,ChiamatoDa int NULL"
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' ContattiIndAmm and contattiIndSped have identical column lists, so a layout change has
        ' to be made in both blocks to keep them alike.
        Ssql = "CREATE TABLE  ContattiIndAmm ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,NomeSocietà nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Indirizzo nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,Città nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,StatoOProvincia nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,CAP nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdStato int NULL"
        Ssql = Ssql & vbCrLf & " ,TelefonoUfficio nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFax nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,IndirizzoPostaElettronica nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdContatto int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  contattiIndSped ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,NomeSocietà nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Indirizzo nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,Città nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,StatoOProvincia nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,CAP nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdStato int NULL"
        Ssql = Ssql & vbCrLf & " ,TelefonoUfficio nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFax nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,IndirizzoPostaElettronica nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdContatto int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' Only DataContratto and IdContatto are stored, and nothing is unique, so a contact can
        ' have any number of rows here.
        Ssql = "CREATE TABLE  ContattiRinnovi ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,DataContratto datetime NULL"
        Ssql = Ssql & vbCrLf & " ,IdContatto int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        Ssql = "CREATE TABLE  Funzione ("
        Ssql = Ssql & vbCrLf & " IdFunzione int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,DescrizioneFunzione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' Exit Sub keeps normal flow out of the handler. Falling into Resume Next with no active
        ' error would raise a runtime error of its own.
        Exit Sub

errCreaTabelle:

        ' MsgBox is modal, so a run pauses at each failed table until the message is closed.
        MsgBox(Err.Description)
        ' The failing statement is passed on before the next block overwrites Ssql.
        SalvaInTxtComando(Ssql)
        ' Resume Next continues after the failed Execute, which is the reassignment of Ssql for
        ' the next table; after the last table it reaches Exit Sub.
        Resume Next
    End Sub


    ''' <summary>
    ''' Creates Progetti, Conti and ContiTitoli. Conti carries IdProgetto and IDTitolo, and
    ''' ContiTitoli carries IdProgetto and IdTitolo, all plain int columns with no constraints.
    ''' </summary>
    Private Sub Conti()
        On Error GoTo errCreaTabelle

        Ssql = "CREATE TABLE  Progetti ("
        ' Progetti has both ID (int NULL) and the identity IdNum declared further down. Only IdNum
        ' is filled automatically, so ID holds whatever the inserting code supplies.
        Ssql = Ssql & vbCrLf & " ID int NULL"
        Ssql = Ssql & vbCrLf & " ,Type nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,TitoloBreve nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdDateStart datetime NULL"
        Ssql = Ssql & vbCrLf & " ,IdDateProroga datetime NULL"
        Ssql = Ssql & vbCrLf & " ,IdDateEnd datetime NULL"
        Ssql = Ssql & vbCrLf & " ,ProjectLocation nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,KindOfProject nvarchar (255)  NULL"
        ' IdSede, IdSTato, IdAreaBil and IdSettore all reject NULL and default to 1, so a project
        ' inserted without them gets 1 in each.
        Ssql = Ssql & vbCrLf & " ,IdSede int NOT NULL default 1"
        Ssql = Ssql & vbCrLf & " ,IdSTato int NOT NULL default 1"
        Ssql = Ssql & vbCrLf & " ,IdAreaBil int NOT NULL default 1"
        Ssql = Ssql & vbCrLf & " ,IdSettore int NOT NULL default 1"
        Ssql = Ssql & vbCrLf & " ,Chiuso smallint NULL"
        Ssql = Ssql & vbCrLf & " ,IdValutaReport int NULL"
        Ssql = Ssql & vbCrLf & " ,IdNum int NOT NULL  IDENTITY(1,1) "
        ' Seven more columns share this fragment; QuotaOng, QuotaTerzi and QuotaVal are
        ' Decimal(18,2) amounts.
        Ssql = Ssql & vbCrLf & " ,IdFinanziatore int NULL, InfoEuro smallint NULL, QuotaOng Decimal(18,2) NULL, QuotaTerzi Decimal(18,2) NULL, QuotaVal Decimal(18,2) NULL, Description nvarchar (255)  NULL, Number nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  Conti ("
        Ssql = Ssql & vbCrLf & " IdConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IdGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDMacro int NULL"
        Ssql = Ssql & vbCrLf & " ,IdGruppi nvarchar (25)  NULL"
        ' A Conti row inserted without a project gets IdProgetto 101; NULL is refused.
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NOT NULL Default (101)"
        Ssql = Ssql & vbCrLf & " ,ANNO int NULL"
        Ssql = Ssql & vbCrLf & " ,ContoReport nvarchar (40)  NULL"
        Ssql = Ssql & vbCrLf & " ,NomeConto nvarchar (100)  NULL"
        Ssql = Ssql & vbCrLf & " ,Category nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,Number nvarchar (20)  NULL"
        ' numeric(19,2) allows 17 integer digits, one more than the Decimal(18,2) columns below;
        ' both keep two decimals.
        Ssql = Ssql & vbCrLf & " ,FirstBudget [numeric](19, 2) NULL"
        Ssql = Ssql & vbCrLf & " ,Revisions [numeric](19, 2) NULL"
        Ssql = Ssql & vbCrLf & " ,BudgetEuro [numeric](19, 2) NULL"
        Ssql = Ssql & vbCrLf & " ,SpesoEuro [numeric](19, 2) NULL"
        Ssql = Ssql & vbCrLf & " ,IDTitolo int NULL"
        Ssql = Ssql & vbCrLf & " ,UnMisura nvarchar(20) NULL"
        Ssql = Ssql & vbCrLf & " ,Quant Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Price  Decimal(18,2) NULL"
        ' Budget1 to Budget12 and Speso1 to Speso12 form twelve numbered pairs, one column per
        ' line.
        Ssql = Ssql & vbCrLf & " ,Budget1  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Speso1  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Budget2  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Speso2  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Budget3  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Speso3  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Budget4  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Speso4  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Budget5  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Speso5  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Budget6  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Speso6  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Budget7  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Speso7  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Budget8  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Speso8  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Budget9  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Speso9  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Budget10  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Speso10  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Budget11  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Speso11  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Budget12  Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Speso12  Decimal(18,2) NULL"
        ' Like Sel in Contatti, Seleziona is a NOT NULL bit that starts at 0.
        Ssql = Ssql & vbCrLf & " ,Seleziona bit NOT NULL  DEFAULT (0)"
        ' The identity IdNum sits near the end of the list, not first; column order matters to
        ' SELECT * and to inserts that give no column list.
        Ssql = Ssql & vbCrLf & " ,IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (100)  NULL, IdChiave nvarchar (50)  NULL, IdMastro int NULL, IdTipoConto int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' ContiTitoli uses bracketed names and trailing commas. Every line but the last ends with
        ' a comma, so a column added before Id needs its own trailing comma.
        Ssql = "CREATE TABLE [ContiTitoli] ("
        Ssql = Ssql & vbCrLf & "   [IdProgetto] [int] NULL,"
        Ssql = Ssql & vbCrLf & "   [IdTitolo] [int] NULL,"
        ' T1 to T5, each nvarchar(10), are each followed by a matching DT1 to DT5 of
        ' nvarchar(100).
        Ssql = Ssql & vbCrLf & "   [T1] [nvarchar](10) NULL,"
        Ssql = Ssql & vbCrLf & "   [DT1] [nvarchar](100) NULL,"
        Ssql = Ssql & vbCrLf & "   [T2] [nvarchar](10) NULL,"
        Ssql = Ssql & vbCrLf & "   [DT2] [nvarchar](100) NULL,"
        Ssql = Ssql & vbCrLf & "   [T3] [nvarchar](10) NULL,"
        Ssql = Ssql & vbCrLf & "   [DT3] [nvarchar](100) NULL,"
        Ssql = Ssql & vbCrLf & "   [T4] [nvarchar](10) NULL,"
        Ssql = Ssql & vbCrLf & "   [DT4] [nvarchar](100) NULL,"
        Ssql = Ssql & vbCrLf & "   [T5] [nvarchar](10) NULL,"
        Ssql = Ssql & vbCrLf & "   [DT5] [nvarchar](100) NULL,"
        Ssql = Ssql & vbCrLf & "   [BudgetItem] [nvarchar](40) NULL,"
        Ssql = Ssql & vbCrLf & "   [Titolo] [nvarchar](100) NULL,"
        ' Id is the last column and has no trailing comma, which closes the list.
        Ssql = Ssql & vbCrLf & "   [Id] [int] IDENTITY(1,1) NOT NULL"
        Ssql = Ssql & vbCrLf & "   ) "
        cn_Synchro.Execute(Ssql)

        Exit Sub

errCreaTabelle:

        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

    ''' <summary>
    ''' Creates the single DatiAzienda table. Many of its columns match Contatti (fiscal codes, bank
    ''' fields, REA, INPS, INAIL, RegimeFiscale, StatoLiquidazione), but some types and sizes
    ''' differ.
    ''' </summary>
    Private Sub DatiAzienda()
        On Error GoTo errCreaTabelle


        Ssql = "CREATE TABLE  DatiAzienda ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Nome nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,Via nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,Città nvarchar (255)  NULL"
        ' CAP holds at most 5 characters here, against 20 in Contatti.
        Ssql = Ssql & vbCrLf & " ,CAP nvarchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,DataCons smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,IdStato int NULL"
        Ssql = Ssql & vbCrLf & " ,IdPagamento int NULL"
        Ssql = Ssql & vbCrLf & " ,IdIncasso int NULL"
        Ssql = Ssql & vbCrLf & " ,Codicefiscale nvarchar (16)  NULL"
        Ssql = Ssql & vbCrLf & " ,PartitaIva nvarchar (13)  NULL"
        Ssql = Ssql & vbCrLf & " ,ABI Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,CAB Decimal(18,2)   NULL"
        Ssql = Ssql & vbCrLf & " ,CCORRENTE nvarchar (20)  NULL"
        ' The bank columns from cin to Intestatario are varchar, not nvarchar, so they store
        ' non-Unicode text in the database's code page.
        Ssql = Ssql & vbCrLf & " ,cin varchar (5)  NULL"
        Ssql = Ssql & vbCrLf & " ,Iban varchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Bic varchar (12)  NULL"
        Ssql = Ssql & vbCrLf & " ,Banca varchar (100)  NULL"
        Ssql = Ssql & vbCrLf & " ,Intestatario varchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdTipoAzienda int NULL"
        Ssql = Ssql & vbCrLf & " ,ModuloFattura bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,TelefonoUfficio nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFax nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,IndirizzoPostaElettronica nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,SITO nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,Provincia nvarchar (2) NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroREA nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,Codice_FattEl nvarchar (7)  NULL"
        Ssql = Ssql & vbCrLf & " ,CodiceINPS nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,CodiceINAIL nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,CapitaleSociale Decimal(18,2)  NULL"
        ' The default '0' is a string that SQL Server converts to bit 0 when a row omits
        ' SocioUnico.
        Ssql = Ssql & vbCrLf & " ,SocioUnico Bit not null default'0'"
        ' IdPaese is a fixed Char(2), so a one-letter value is padded with a space.
        Ssql = Ssql & vbCrLf & " ,IdPaese Char(2) NULL"
        Ssql = Ssql & vbCrLf & " ,PEC nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,RegimeFiscale nvarchar (4)  NULL"
        Ssql = Ssql & vbCrLf & " ,StatoLiquidazione nvarchar (2) NOT NULL Default 'LN'"
        Ssql = Ssql & vbCrLf & " ,AttivitaIG ntext NULL "
        Ssql = Ssql & vbCrLf & " ,SezioneRU ntext NULL"
        Ssql = Ssql & vbCrLf & " ,RegimeFisco nvarchar (100) NULL"
        Ssql = Ssql & vbCrLf & " ,Sedi ntext NULL"
        Ssql = Ssql & vbCrLf & " ,Attivita ntext NULL"
        ' OrganoGoverno follows the same NOT NULL rule and 'LN' default as StatoLiquidazione.
        Ssql = Ssql & vbCrLf & " ,OrganoGoverno nvarchar (100) NOT NULL Default 'LN'"
        Ssql = Ssql & vbCrLf & " ,RappresentanteLegale nvarchar (100) NULL "
        Ssql = Ssql & vbCrLf & " ,CFRappresentanteLegale nvarchar(16) NULL "
        Ssql = Ssql & vbCrLf & " ,CodiceSia nvarchar (10)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        Exit Sub

errCreaTabelle:

        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

    ''' <summary>
    ''' Creates six tables: BilancioRiassuntoMcs, BilancioRiassuntoMcsDettagliato,
    ''' ElaborazioniBilanci, DateBilancio, EstrazioneAllegatiBilancioPC and ErroriBilancio.
    ''' </summary>
    Private Sub ElaborazioniBilanci()
        On Error GoTo errCreaTabelle

        Ssql = "CREATE TABLE  BilancioRiassuntoMcs ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IDTitolo int NULL"
        Ssql = Ssql & vbCrLf & " ,NomeConto nvarchar (75)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdChiave nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IDContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        Ssql = Ssql & vbCrLf & " ,IdGruppo int NULL"
        ' The amounts come as Parziale and Progressivo columns, with and without Euro in the name,
        ' in a base form and in forms numbered 1 to 3. The numbered ParzialeConto columns are
        ' listed at the end rather than beside their counterparts.
        Ssql = Ssql & vbCrLf & " ,ParzialeConto Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ProgressivoConto Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ParzialeEuroConto Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ProgressivoEuroConto Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ProgressivoEuroMastro Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ProgressivoConto1 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ParzialeEuroConto1 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ProgressivoEuroConto1 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ProgressivoEuroMastro1 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ProgressivoConto2 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ParzialeEuroConto2 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ProgressivoEuroConto2 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ProgressivoEuroMastro2 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ProgressivoConto3 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ParzialeEuroConto3 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ProgressivoEuroConto3 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ProgressivoEuroMastro3 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ParzialeConto1 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ParzialeConto2 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ParzialeConto3 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IdSedeAmm int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        ' The detailed table keeps only the Parziale columns. It identifies accounts by IdConto
        ' instead of IDTitolo and IdChiave.
        Ssql = "CREATE TABLE  BilancioRiassuntoMcsDettagliato ("
        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,NomeConto nvarchar (75)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IdConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IDContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        Ssql = Ssql & vbCrLf & " ,ParzialeConto Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ParzialeEuroConto Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ParzialeConto1 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ParzialeEuroConto1 Decimal(18,2) NULL"
        ' parzialeConto2 differs from ParzialeConto2 in the other table only in letter case.
        Ssql = Ssql & vbCrLf & " ,parzialeConto2 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ParzialeEuroConto2 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ParzialeConto3 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ParzialeEuroConto3 Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IdSedeAmm int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        Ssql = "CREATE TABLE  ElaborazioniBilanci ("
        Ssql = Ssql & vbCrLf & " Id int NOT NULL  IDENTITY(1,1) "
        ' Nome and NomeUtente are fixed char(50), so stored values come back padded with trailing
        ' spaces to 50 characters.
        Ssql = Ssql & vbCrLf & " ,Nome char (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdData datetime NULL"
        Ssql = Ssql & vbCrLf & " ,NomeUtente char (50)  NULL"
        ' InCorso is a NOT NULL bit that is 0 on each new row unless the insert sets it.
        Ssql = Ssql & vbCrLf & " ,InCorso bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  DateBilancio ("
        ' IDENTITY is allowed on decimal(18,0) because its scale is 0, so Id values are whole
        ' numbers typed as decimal, not int.
        Ssql = Ssql & vbCrLf & " Id decimal (18,0)  NOT NULL  IDENTITY(1,1) "
        ' smalldatetime keeps time only to the minute, so seconds are rounded away in all three
        ' dates.
        Ssql = Ssql & vbCrLf & " ,DataInizio smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataIntermedia smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataFine smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  EstrazioneAllegatiBilancioPC ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Ordine int NULL"
        Ssql = Ssql & vbCrLf & " ,Idmacro int NULL"
        Ssql = Ssql & vbCrLf & " ,IDgruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,anno int NULL"
        Ssql = Ssql & vbCrLf & " ,Natura nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,Dettagli nvarchar (255)  NULL"
        ' Aperture, Incrementi and Decrementi are NOT NULL with default 0. A row that omits them
        ' holds 0, so sums over these columns meet no NULLs.
        Ssql = Ssql & vbCrLf & " ,Aperture DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Incrementi DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Decrementi DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  ErroriBilancio ("
        ' ID is NOT NULL but has no IDENTITY, so every insert into ErroriBilancio must supply its
        ' own ID.
        Ssql = Ssql & vbCrLf & " ID int NOT NULL "
        Ssql = Ssql & vbCrLf & " ,NumeroTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,DataTransazione smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IDConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IDContatto int NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        ' As in Contatti, IdSede is 1 when an insert leaves it out.
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Exit Sub

errCreaTabelle:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

    ''' <summary>
    ''' Creates the ElencoFilesScadenze table alone, with the same error handler as the other Subs.
    ''' </summary>
    Private Sub ElencoFilesScadenze()
        On Error GoTo errCreaTabelle

        Ssql = "CREATE TABLE  ElencoFilesScadenze ("
        Ssql = Ssql & vbCrLf & " IdTabella int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        ' Tipo and Fatto are NOT NULL bits, so both are 0 on a new row unless set.
        Ssql = Ssql & vbCrLf & " ,Tipo bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Fatto bit NOT NULL  DEFAULT (0)"
        ' Numero is a smallint, limited to the range -32768 to 32767.
        Ssql = Ssql & vbCrLf & " ,Numero smallint NULL"
        Ssql = Ssql & vbCrLf & " ,Cosa nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Exit Sub

errCreaTabelle:

        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

End Module
