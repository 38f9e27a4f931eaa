' Builds the schema of a newly created database. Sp_CreaTabelle opens the shared connection
' cn_Synchro on the named database and then runs a fixed sequence of setup routines; BloccoA and
' AreeBilanci, shown here, create tables. After those it creates the reporting views in CreaViewes
' and rebuilds ListaTabelle as a catalogue of what the database now holds. The private Ssql holds
' the latest statement built with it, and several error handlers hand it to SalvaInTxtComando.
' CaricaDati and CaricaDatiComuni each build and run one INSERT from text supplied by the caller.
Partial Module CreaTabelle
    Private Ssql As String
    Public Sub Sp_CreaTabelle(ByRef newDatabase As String)
        On Error GoTo L0
        ' The server part of the connection string comes from ApriSql.ConnServer, with the target
        ' appended as the Database keyword. Every later Execute in this module therefore runs
        ' inside newDatabase, which is only read here.
        cn_Synchro.Open(ApriSql.ConnServer & "Database=" & newDatabase)


        ' The order matters for CreaViewes, which runs after all of these. SQL Server rejects
        ' CREATE VIEW when a referenced table does not exist yet, and the views use tables such as
        ' BilancioAreeAttETS, BilancioRiclETSConn and BilRendicontoGestionaleConn, which
        ' AreeBilanci creates.
        Avvio.PictureBox2.Refresh()
        BloccoA()

        Avvio.PictureBox2.Refresh()
        AreeBilanci()

        Avvio.PictureBox2.Refresh()
        Bolle()

        Avvio.PictureBox2.Refresh()
        BudgetVendite()

        Avvio.PictureBox2.Refresh()
        Cambi()

        Avvio.PictureBox2.Refresh()
        Cespiti()

        Avvio.PictureBox2.Refresh()
        ClassBilancio()

        Avvio.PictureBox2.Refresh()
        Clienti()

        Avvio.PictureBox2.Refresh()
        Comuni()

        Avvio.PictureBox2.Refresh()
        CondizioniPagamento()

        Avvio.PictureBox2.Refresh()
        Contabilita()

        Avvio.PictureBox2.Refresh()
        Contatori()

        Avvio.PictureBox2.Refresh()
        Contatti()

        Avvio.PictureBox2.Refresh()
        Avvio.PictureBox2.Refresh()
        Conti()
        Avvio.PictureBox2.Refresh()
        Avvio.PictureBox2.Refresh()
        DatiAzienda()

        Avvio.PictureBox2.Refresh()
        ElaborazioniBilanci()

        Avvio.PictureBox2.Refresh()
        ElencoFilesScadenze()

        Avvio.PictureBox2.Refresh()

        Avvio.PictureBox2.Refresh()
        Fatturazione()

        Avvio.PictureBox2.Refresh()
        Flags()

        Avvio.PictureBox2.Refresh()
        Fornitori()

        Avvio.PictureBox2.Refresh()
        InfoAmm()

        Avvio.PictureBox2.Refresh()
        Iva()

        Avvio.PictureBox2.Refresh()
        Listini()

        Avvio.PictureBox2.Refresh()
        Mutui()

        Avvio.PictureBox2.Refresh()
        NoteDebito()

        Avvio.PictureBox2.Refresh()
        Ordini()

        Avvio.PictureBox2.Refresh()
        PianoDeiConti()

        Avvio.PictureBox2.Refresh()
        Previsionale()

        Avvio.PictureBox2.Refresh()
        Satgionalita()

        Avvio.PictureBox2.Refresh()
        Scadenze()

        Avvio.PictureBox2.Refresh()
        Settori()

        Avvio.PictureBox2.Refresh()
        StampeRegsitri()

        Avvio.PictureBox2.Refresh()
        StartUp()

        Avvio.PictureBox2.Refresh()
        Stati()
        Avvio.PictureBox2.Refresh()
        TabelleUtili()
        Avvio.PictureBox2.Refresh()
        Valute()
        Avvio.PictureBox2.Refresh()
        SediEBanche()
        Avvio.PictureBox2.Refresh()
        PagamentiDistinte()
        Avvio.PictureBox2.Refresh()
        Donazioni()
        Avvio.PictureBox2.Refresh()
        PersonaleBuste()
        Avvio.PictureBox2.Refresh()
        ProgettiBudget()
        Avvio.PictureBox2.Refresh()
        BilanciLavoro()
        Avvio.PictureBox2.Refresh()
        CaricaStartBilanci()
        Avvio.PictureBox2.Refresh()
        CaricaStartAltreTabelle()
        Avvio.PictureBox2.Refresh()
        CaricaStartStati()
        Avvio.PictureBox2.Refresh()
        CaricaStartComuni()

        Avvio.PictureBox2.Refresh()
        CaricaStartTabelleBase()
        'Vado a creare le viewes
        Avvio.PictureBox2.Refresh()
        ' CreaViewes has its own handler that resumes after each failure, so a view that cannot be
        ' created never reaches the L0 handler of this sub.
        CreaViewes()

        '###############################################################################################
        '##############################################################################################
        ' Aggiorna la lista di tabelle...
        '##############################################################################################
        '###############################################################################################
        On Error Resume Next
        ' Errors are ignored for the drop so that a fresh database, where ListaTabelle does not
        ' exist yet, goes on to the CREATE. The following GoTo L0 restores normal handling.
        sql = "DROP TABLE ListaTabelle "
        cn_Synchro.Execute(sql)
        On Error GoTo L0

        sql = "CREATE TABLE ListaTabelle ("
        sql += vbCrLf & " IDNum int NOT NULL  IDENTITY(1,1) "
        sql += vbCrLf & " ,TABLE_CATALOG NVarchar(255) NULL"
        sql += vbCrLf & " ,TABLE_SCHEMA NVarchar(255) NULL"
        sql += vbCrLf & " ,TABLE_NAME NVarchar(255) NULL"
        sql += vbCrLf & " ,TABLE_TYPE NVarchar(255) NULL"
        sql += vbCrLf & " )"
        cn_Synchro.Execute(sql)


        ' This runs last, so INFORMATION_SCHEMA.Tables already contains every table and view
        ' created above, ListaTabelle included; views appear with TABLE_TYPE VIEW. For INSERT ...
        ' SELECT with ORDER BY, SQL Server assigns IDENTITY values in ORDER BY order, so IDNum
        ' follows the alphabetical TABLE_NAME order.
        sql = "INSERT INTO ListaTabelle (TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE)"
        sql += "SELECT     TOP (100) PERCENT TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE"
        sql += vbCrLf & "From INFORMATION_SCHEMA.Tables"
        sql += vbCrLf & "ORDER BY TABLE_NAME"
        cn_Synchro.Execute(sql)


        ' This is reached only when every step succeeded. The L0 handler below returns without
        ' passing through this Close.
        cn_Synchro.Close()
        Exit Sub
L0:
        ' The ListaTabelle statements are built in sql, so for them the Ssql passed here still
        ' holds the last text stored in it. There is no Resume, so every step after the failing
        ' one is skipped.
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
    End Sub

    ''' <summary>
    ''' Each CREATE VIEW that fails jumps to L0, which reports it and resumes at the next statement.
    ''' One failure, such as a view that already exists, therefore does not stop the rest, although
    ''' EstraiBilancioTutto still depends on the two views created just before it.
    ''' </summary>
    Sub CreaViewes()
        'Vado a creare le viewes
        On Error GoTo L0
        '-----------------------
        sql = "CREATE VIEW ElencoProgettiArea As ("
        sql += vbCrLf & " SELECT"
        sql += vbCrLf & " BilancioAreeAttETS.IdArea"
        sql += vbCrLf & " , BilancioAreeAttETS.Capitolo"
        sql += vbCrLf & " , BilancioAreeAttETS.DescrArea"
        sql += vbCrLf & " , Progetti.Type AS Tipo"
        sql += vbCrLf & " , Settori.Tipo AS Settore"
        sql += vbCrLf & " , Progetti.TitoloBreve AS Progetto"
        sql += vbCrLf & " , Progetti.IdDateStart AS Inizio"
        sql += vbCrLf & " , Progetti.IdDateProroga AS Proroga"
        sql += vbCrLf & " , Progetti.IdDateEnd AS Fine"
        sql += vbCrLf & " , Progetti.ProjectLocation AS Localita"
        sql += vbCrLf & " , Progetti.KindOfProject AS Attività"
        sql += vbCrLf & " , Stati.DescStato AS Paese"
        sql += vbCrLf & " FROM        "
        sql += vbCrLf & " BilancioAreeAttETS "
        sql += vbCrLf & " LEFT OUTER JOIN Progetti ON Progetti.IdAreaBil = BilancioAreeAttETS.IdArea"
        sql += vbCrLf & " LEFT OUTER JOIN Settori ON Settori.idSettore = Progetti.IdSettore "
        sql += vbCrLf & " LEFT OUTER JOIN  Stati ON Progetti.IdSTato = Stati.IdStato"
        sql += vbCrLf & ")"
        Avvio.PictureBox2.Refresh()
        cn_Synchro.Execute(sql)
        '------------ Creo la vista du tutti i quadari del rendiconto -------------
        sql = "CREATE VIEW BilRendConti As("
        sql += vbCrLf & " SELECT    IdEcon,  1 AS IdAreaBil, IdGruppi_1, NomeConto_1"
        sql += vbCrLf & " FROM      BilRendicontoGestionaleConn"
        sql += vbCrLf & " WHERE     (IdGruppi_1 > N'')"
        sql += vbCrLf & " UNION  "
        sql += vbCrLf & " SELECT    IdEcon,  2 AS IdAreaBil, IdGruppi_2, NomeConto_2"
        sql += vbCrLf & " FROM      BilRendicontoGestionaleConn"
        sql += vbCrLf & " WHERE     (IdGruppi_2 > N'')"
        sql += vbCrLf & " UNION  "
        sql += vbCrLf & " SELECT    IdEcon,  3 AS IdAreaBil, IdGruppi_3, NomeConto_3"
        sql += vbCrLf & " FROM      BilRendicontoGestionaleConn"
        sql += vbCrLf & " WHERE     (IdGruppi_3 > N'')"
        sql += vbCrLf & " UNION  "
        sql += vbCrLf & " SELECT     IdEcon, 4 AS IdAreaBil, IdGruppi_4, NomeConto_4"
        sql += vbCrLf & " FROM      BilRendicontoGestionaleConn"
        sql += vbCrLf & " WHERE     (IdGruppi_4 > N'')"
        sql += vbCrLf & " UNION  "
        sql += vbCrLf & " SELECT    IdEcon, 5 AS IdAreaBil, IdGruppi_5, NomeConto_5"
        sql += vbCrLf & " FROM      BilRendicontoGestionaleConn"
        sql += vbCrLf & " WHERE     (IdGruppi_5 > N'')"
        sql += vbCrLf & " )"
        Avvio.PictureBox2.Refresh()
        cn_Synchro.Execute(sql)
        '--------------------------------------------------------------------------
        sql = "Create View EstraiBilancioNoExp AS ("
        sql += vbCrLf & "SELECT     TOP (100) PERCENT "
        sql += vbCrLf & "A.Id"
        sql += vbCrLf & ", A.IdModello"
        sql += vbCrLf & ", A.IdQuadro"
        sql += vbCrLf & ", A.IdGruppi"
        sql += vbCrLf & ", A.Mastro"
        sql += vbCrLf & ", A.Conto"
        sql += vbCrLf & ", A.Sottoconto"
        sql += vbCrLf & ", A.NomeConto"
        sql += vbCrLf & ", Con.NomeConto AS NomePdC"
        sql += vbCrLf & ", Con.IdEcon"
        sql += vbCrLf & ", GC.IDGruppo"
        sql += vbCrLf & ", GC.BudgetItem"
        sql += vbCrLf & ", GC.Dettagli"
        sql += vbCrLf & ", 0 as IdAreaBil"

        sql += vbCrLf & " FROM        BilancioRiclETSConn AS A "
        sql += vbCrLf & "             LEFT OUTER JOIN Gruppicoge AS GC ON A.Id = GC.IDBilETS "
        sql += vbCrLf & "             LEFT OUTER JOIN  BilancioRiclETSConn AS Con ON A.Id = Con.Id"
        sql += vbCrLf & " WHERE     (NOT (A.IdQuadro = 3) AND NOT (A.IdQuadro = 5))"
        sql += vbCrLf & ")"
        Avvio.PictureBox2.Refresh()
        cn_Synchro.Execute(sql)

        '-----------------------------------------------------------------------
        sql = "Create View EstraiBilancioExp AS ("
        sql += vbCrLf & "SELECT     TOP (100) PERCENT"
        sql += vbCrLf & " A.Id"
        sql += vbCrLf & ", A.IdModello"
        sql += vbCrLf & ", A.IdQuadro"
        sql += vbCrLf & ", BRC.IdGruppi_1 AS IdGruppi"
        sql += vbCrLf & ", A.Mastro"
        sql += vbCrLf & ", A.Conto"
        sql += vbCrLf & ", A.Sottoconto"
        sql += vbCrLf & ", BRC.NomeConto_1 AS NomeConto"
        sql += vbCrLf & ",  Con.NomeConto AS NomeContoPdC"
        sql += vbCrLf & ", Con.IdEcon"
        sql += vbCrLf & ", GC.IDGruppo"
        sql += vbCrLf & ", GC.BudgetItem"
        sql += vbCrLf & ", GC.Dettagli"
        sql += vbCrLf & ", BRC.IdAreaBil"
        sql += vbCrLf & " FROM "
        sql += vbCrLf & " Progetti AS P "
        sql += vbCrLf & "      INNER JOIN BilRendConti AS BRC "
        sql += vbCrLf & "      INNER JOIN BilancioRiclETSConn AS Con "
        sql += vbCrLf & "                              ON BRC.IdEcon = Con.IdEcon "
        sql += vbCrLf & "                              ON P.IdAreaBil = BRC.IdAreaBil "
        sql += vbCrLf & "      RIGHT OUTER JOIN BilancioRiclETSConn AS A "
        sql += vbCrLf & "      LEFT OUTER JOIN Gruppicoge AS GC "
        sql += vbCrLf & "                              ON A.Id = GC.IDBilETS "
        sql += vbCrLf & "                              ON Con.Id = A.Id"
        sql += vbCrLf & "WHERE     (A.IdQuadro = 3) OR"
        sql += vbCrLf & "                      (A.IdQuadro = 5)"
        sql += vbCrLf & "ORDER BY IdQuadro, BRC.IdAreaBil, IdGruppi, BudgetItem"
        sql += vbCrLf & ")"
        Avvio.PictureBox2.Refresh()
        cn_Synchro.Execute(sql)
        ' Both halves together, as TeldaRio's CreaTutte makes them: the postings read an account's model from it.
        sql = "Create View EstraiBilancioTutto AS (SELECT * FROM EstraiBilancioNoExp UNION SELECT * FROM EstraiBilancioExp)"
        ' Both views return 14 columns in the same order, which UNION requires. The result takes
        ' its names from the first view, so the account-name column is NomePdC, not NomeContoPdC,
        ' and duplicate rows are dropped.
        cn_Synchro.Execute(sql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

    ''' <summary>
    ''' ElencoCampi and Valori are pasted in as given, so Valori must already be SQL literals,
    ''' quoted where needed and in column order. Example: table Stati, fields "IdStato, DescStato"
    ''' and values "1, 'X'" produce INSERT INTO Stati( IdStato, DescStato ) VALUES( 1, 'X' ) spread
    ''' over several lines. Any error is dropped silently, with no message and nothing logged.
    ''' </summary>
    Public Sub CaricaDatiComuni(ByVal NomeTabella As String, ByVal ElencoCampi As String, ByVal Valori As String)
        On Error GoTo L0

        Avvio.PictureBox2.Refresh()
        ' The progress label shows the table name and the first 30 characters of Valori; Left
        ' returns the whole string when it is shorter.
        Avvio.Label3.Text = NomeTabella & " " & Left(Valori, 30) & "..."
        Avvio.Label3.Refresh()

        Ssql = "INSERT INTO "
        Ssql = Ssql & NomeTabella
        Ssql = Ssql & "("
        Ssql = Ssql & vbCrLf & ElencoCampi
        Ssql = Ssql & vbCrLf & ")"
        Ssql = Ssql & vbCrLf & "VALUES"
        Ssql = Ssql & "("
        Ssql = Ssql & vbCrLf & Valori
        Ssql = Ssql & vbCrLf & ")"
        cn_Synchro.Execute(Ssql)

        Exit Sub
L0:
        Exit Sub
    End Sub
    ''' <summary>
    ''' This builds the same statement as CaricaDatiComuni and overwrites the shared Ssql. A failing
    ''' insert shows the error and logs that text, and the sub then ends so the caller carries on.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeTabella As String, ByVal ElencoCampi As String, ByVal Valori As String)
        On Error GoTo L0

        Avvio.PictureBox2.Refresh()
        Avvio.Label3.Text = NomeTabella & " " & Left(Valori, 30) & "..."
        Avvio.Label3.Refresh()

        Ssql = "INSERT INTO "
        Ssql = Ssql & NomeTabella
        Ssql = Ssql & "("
        Ssql = Ssql & vbCrLf & ElencoCampi
        Ssql = Ssql & vbCrLf & ")"
        Ssql = Ssql & vbCrLf & "VALUES"
        Ssql = Ssql & "("
        Ssql = Ssql & vbCrLf & Valori
        Ssql = Ssql & vbCrLf & ")"
        cn_Synchro.Execute(Ssql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
    End Sub


    ''' <summary>
    ''' The handler shows each error and resumes at the next statement, so one table that fails does
    ''' not stop the others. Nothing is passed to SalvaInTxtComando here.
    ''' </summary>
    Private Sub AreeBilanci()
        On Error GoTo L0
        '---------------- Tabella di riclassificazione del bilancio ---------------------
        Ssql = "CREATE TABLE BilancioRiclETS (Id Int Not NULL,IdModello Int Not NULL,IdQuadro Int Not NULL,IdArea Int Not NULL,Par1 Nvarchar(2) NULL,Par2 Nvarchar(3) NULL, Par3 Nvarchar(3) NULL, Par4 Nvarchar(3) NULL, Par5 Nvarchar(3) NULL, IdGruppi Nvarchar(20) NULL,Mastro Nvarchar(200) NULL, Conto Nvarchar(200) NULL,Sottoconto Nvarchar(200) NULL,NomeConto Nvarchar(200) NULL)"
        cn_Synchro.Execute(Ssql)
        '------------------- Tabella della dettagli della relazione di missione -------------
        Ssql = "CREATE TABLE BilancioRelazioneDiMissione (IdTipo Int NOT NULL, Descrizione NVarChar(800) Not Null)"
        cn_Synchro.Execute(Ssql)
        '--------------------------------------------------------------------------------
        Ssql = "CREATE TABLE BilancioRelazioneDiMissioneAnni ( IdNum int NOT NULL  IDENTITY(1,1), Anno int NULL,IdTipo Int  NULL,  Descrizione ntext Null, Fatto Bit Not Null Default (0))"
        '--------------------------------------------------------------------------------
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE BilancioAreeAttETS (IdTipo Int NOT NULL, DescrArea Nvarchar(40) Not Null, IdArea Int Not NULL, Capitolo Nvarchar(1) NOT NULL)"
        '--------------------------------------------------------------------------------
        cn_Synchro.Execute(Ssql)
        '------------------- Tabella di riclassificazione di bilancio ETS --------------
        Ssql = "CREATE TABLE BilancioQuadriETS (Id Int NOT NULL, IdModello Int NOT NULL, DescrModello Nvarchar(25) NULL, IdQuadro Int NOT NULL, Quadro Nvarchar(40) NULL, Modello Nvarchar(100) NULL)"
        cn_Synchro.Execute(Ssql)
        '------------------------- Tabella  delle descrizione delle parti del Cash Flow -----
        Ssql = "CREATE TABLE BilancioQuadriETS_CashFlow (Id Int NOT NULL,IdTipo Int NOT NULL, DescrModello Nvarchar(25) Not Null, IdOrdine Int NOT NULL, Quadro Nvarchar(80) NOT NULL, Modello Nvarchar(10) NOT NULL)"
        cn_Synchro.Execute(Ssql)
        '------------------------- Tabella  appoggio per confronto Bilancio Analitico-de Riclassificare ----------

        Ssql = "CREATE TABLE BilancioRiclETSConn (Id Int Not NULL,IdModello Int Not NULL,IdQuadro Int Not NULL,IdArea Int NULL,Par1 Nvarchar(2) NULL,Par2 Nvarchar(3) NULL, Par3 Nvarchar(3) NULL, Par4 Nvarchar(3) NULL, Par5 Nvarchar(3) NULL, IdGruppi Nvarchar(20) NULL,Mastro Nvarchar(200) NULL, Conto Nvarchar(200) NULL,Sottoconto Nvarchar(200) NULL,NomeConto Nvarchar(200) NULL, IdEcon int NULL)"
        cn_Synchro.Execute(Ssql)

        '------------------------- Tabella  appoggio per conto economico a ricavi e costi per nature  ----------

        sql = "CREATE TABLE BilRendicontoGestionaleConn ("
        sql += vbCrLf & " IdEcon Int Not NULL Default (0)"
        sql += vbCrLf & " ," & vbTab & "NomeConto Nvarchar(100) NULL"
        sql += vbCrLf & " , Par1_1 Nvarchar(2) NULL, Par2_1 Nvarchar(3) NULL, Par3_1 Nvarchar(3) NULL, Par4_1 Nvarchar(3) NULL, Par5_1 Nvarchar(3) NULL, IdGruppi_1 Nvarchar(20) NULL, NomeConto_1 Nvarchar(100) NULL"
        sql += vbCrLf & " , Par1_2 Nvarchar(2) NULL, Par2_2 Nvarchar(3) NULL, Par3_2 Nvarchar(3) NULL, Par4_2 Nvarchar(3) NULL, Par5_2 Nvarchar(3) NULL, IdGruppi_2 Nvarchar(20) NULL, NomeConto_2 Nvarchar(100) NULL"
        sql += vbCrLf & " , Par1_3 Nvarchar(2) NULL, Par2_3 Nvarchar(3) NULL, Par3_3 Nvarchar(3) NULL, Par4_3 Nvarchar(3) NULL, Par5_3 Nvarchar(3) NULL, IdGruppi_3 Nvarchar(20) NULL, NomeConto_3 Nvarchar(100) NULL"
        sql += vbCrLf & " , Par1_4 Nvarchar(2) NULL, Par2_4 Nvarchar(3) NULL, Par3_4 Nvarchar(3) NULL, Par4_4 Nvarchar(3) NULL, Par5_4 Nvarchar(3) NULL, IdGruppi_4 Nvarchar(20) NULL, NomeConto_4 Nvarchar(100) NULL"
        sql += vbCrLf & " , Par1_5 Nvarchar(2) NULL, Par2_5 Nvarchar(3) NULL, Par3_5 Nvarchar(3) NULL, Par4_5 Nvarchar(3) NULL, Par5_5 Nvarchar(3) NULL, IdGruppi_5 Nvarchar(20) NULL, NomeConto_5 Nvarchar(100) NULL"
        sql += vbCrLf & ")"
        cn_Synchro.Execute(sql)

        '---------------------------------------------------------------------------------
        Ssql = "CREATE TABLE  AreeProgetti ("
        Ssql += vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql += vbCrLf & " ,Codice nvarchar (255)  NULL"
        Ssql += vbCrLf & " ,Descrizione nvarchar (255)  NULL"
        Ssql += vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub BloccoA()
        On Error GoTo L0
        '------------------------
        Ssql = "CREATE TABLE  AbilitazioneAccessi ("
        Ssql += vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql += vbCrLf & " ,NomeUtente nvarchar (25)  NOT NULL "
        Ssql += vbCrLf & " ,PaswUtente nvarchar (12)  NULL"
        Ssql += vbCrLf & " ,Administrator bit NOT NULL "
        Ssql += vbCrLf & " ,A_Inserisci bit NOT NULL "
        Ssql += vbCrLf & " ,A_Cancella bit NOT NULL "
        Ssql += vbCrLf & " ,A_Iva bit NOT NULL "
        Ssql += vbCrLf & " ,A_Bilancio bit NOT NULL "
        Ssql += vbCrLf & " ,A_Personale bit NOT NULL "
        Ssql += vbCrLf & " ,A_Budget bit NOT NULL  DEFAULT (0)"
        Ssql += vbCrLf & " ,A_PFinanza bit NOT NULL "
        Ssql += vbCrLf & " ,A_Synchro bit NOT NULL "
        Ssql += vbCrLf & " ,A_EmettiPagamenti bit NOT NULL "
        Ssql += vbCrLf & " ,A_Progetta bit NOT NULL "
        Ssql += vbCrLf & " ,Disabilita bit NOT NULL "
        Ssql += vbCrLf & " ,Idcontatto int NOT NULL  DEFAULT (0)"
        Ssql += vbCrLf & " ,A_ArchivioStoria bit NOT NULL  DEFAULT (0)"
        Ssql += vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        '-------------------------------------------------------------------------------------
        Ssql = "CREATE TABLE  Banche ("
        Ssql += vbCrLf & " idBanca int NOT NULL  IDENTITY(1,1) "
        Ssql += vbCrLf & " ,IdProgetto int NOT NULL Default (1001)"
        Ssql += vbCrLf & " ,Luogo nvarchar (50)  NULL"
        Ssql += vbCrLf & " ,IdStato int NULL"
        Ssql += vbCrLf & " ,Banca nvarchar (50)  NULL"
        Ssql += vbCrLf & " ,ABI nvarchar (10)  NULL"
        Ssql += vbCrLf & " ,CAB nvarchar (10)  NULL"
        Ssql += vbCrLf & " ,cc nvarchar (10)  NULL"
        Ssql += vbCrLf & " ,IDGruppo int NULL"
        Ssql += vbCrLf & " ,IDConto int NULL"
        Ssql += vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

End Module
