''' <summary>
''' Creates and fills SQL Server scratch tables and views that hold account balances for reporting,
''' all through the shared ADODB connection cn. CreaTabellaBilanci and CreaTabellaBilanciCee drop
''' and recreate their scratch tables empty. CreaTabellaBilanciCee must run before
''' CaricaValoriBilanciCee, which inserts the chart rows, computes current and prior-period balances
''' from PartitaDoppia, derives a grouping code row by row and rebuilds two views over the result.
''' AggiornaTabelle adds any missing DatiAzienda columns in one batch. Each routine builds its SQL
''' as text, runs it with cn.Execute, and either ignores errors around drops and optional creates or
''' sends them to its L0 label, which reports the error, saves the text with SalvaInTxtComando and
''' resumes at the next statement.
''' </summary>
Module ProcedureBilanci
    ''' <summary>
    ''' StampaBilLocale is rebuilt empty on every call. BilancioRelazioneDiMissioneAnni and the two
    ''' views are created only when their CREATE succeeds, so an existing one keeps its columns,
    ''' definition and rows.
    ''' </summary>
    Public Sub CreaTabellaBilanci()
        ' Errors are ignored in this first block, so when BilancioRelazioneDiMissioneAnni already
        ' exists its CREATE fails silently and the table is left as it is.
        On Error Resume Next
        sql = "CREATE TABLE BilancioRelazioneDiMissioneAnni ( "
        sql = sql & vbCrLf & "IdNum int NOT NULL  IDENTITY(1,1)"
        sql = sql & vbCrLf & ", Anno int NULL"
        sql = sql & vbCrLf & ",IdTipo Int  NULL"
        sql = sql & vbCrLf & ",  Descrizione ntext Null"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)

        ' The drop fails when the table does not exist yet. Resume Next is still in force, so that
        ' case is skipped and the CREATE below starts from nothing.
        sql = "DROP TABLE StampaBilLocale "
        cn.Execute(sql)


        ' From here a failed statement jumps to L0, which reports it and then carries on with the
        ' statement after the failed one, so one bad CREATE does not stop the rest.
        On Error GoTo L0
        sql = "CREATE TABLE StampaBilLocale ("
        sql = sql & vbCrLf & "           IDNum  int IDENTITY(1,1) NOT NULL"
        sql = sql & vbCrLf & "           ,  IsoValuta  nvarchar(4) NULL"
        sql = sql & vbCrLf & "           ,  Inizio  nvarchar(10) NULL"
        sql = sql & vbCrLf & "           ,  Fine  nvarchar(10) NULL"
        sql = sql & vbCrLf & "           ,  Area  nvarchar(100) NULL"
        sql = sql & vbCrLf & "           ,  Progetto  nvarchar(30) NULL"
        sql = sql & vbCrLf & "           ,  Ordine  int NULL"
        sql = sql & vbCrLf & "           ,  Id Int  NULL"
        sql = sql & vbCrLf & "           ,	IdModello Int  NULL"
        sql = sql & vbCrLf & "           ,	IdQuadro Int  NULL"
        sql = sql & vbCrLf & "           ,	IdGruppi Nvarchar(15)  NULL"
        sql = sql & vbCrLf & "           ,	IdGruppiR Nvarchar(15)  NULL"
        sql = sql & vbCrLf & "           ,	Mastro Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	Conto Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	Sottoconto Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	NomeConto Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	NomePdC Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	IdEcon Int  NULL"
        sql = sql & vbCrLf & "           ,	IDGruppo INT  NULL"
        sql = sql & vbCrLf & "           ,	IDConto INT  NULL"
        sql = sql & vbCrLf & "           ,	IDProgetto INT  NULL"
        sql = sql & vbCrLf & "           ,	IDContoPr INT  NULL"
        sql = sql & vbCrLf & "           ,	BudgetItem Nvarchar(25)  NULL"
        sql = sql & vbCrLf & "           ,	Dettagli Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	IdAreaBil Int  NULL"
        sql = sql & vbCrLf & "           ,  Saldo  decimal(18,2) NULL"
        sql = sql & vbCrLf & "           ,  SaldoPr  decimal(18,2) NULL"
        sql = sql & vbCrLf & "           ,  SaldoCurr  decimal(18,2) NULL"
        sql = sql & vbCrLf & "           ,  SaldoCurrPr  decimal(18,2) NULL"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)

        sql = " DROP TABLE [BilancioSezioniContra] "
        EseguiSqlComm(sql)

        ' After the shared header columns, this table holds two copies of the StampaBilLocale
        ' account columns side by side, one with a D suffix and one with an A suffix.
        ' RiepilogoBilancoContra reads SaldoD and SaldoA from the two sides.
        sql = " CREATE TABLE [BilancioSezioniContra] ("
        sql = sql & vbCrLf & "           IDNum  int IDENTITY(1,1) NOT NULL"
        sql = sql & vbCrLf & "           ,  IsoValuta  nvarchar(4) NULL"
        sql = sql & vbCrLf & "           ,  Inizio  nvarchar(10) NULL"
        sql = sql & vbCrLf & "           ,  Fine  nvarchar(10) NULL"
        sql = sql & vbCrLf & "           ,  Area  nvarchar(100) NULL"
        sql = sql & vbCrLf & "           ,  Progetto  nvarchar(30) NULL"
        sql = sql & vbCrLf & "           ,  Ordine  int NULL"
        sql = sql & vbCrLf & "           ,	IdAreaBil Int  NULL"
        sql = sql & vbCrLf & "           ,	IdModello Int  NULL"
        sql = sql & vbCrLf & "           ,	BudgetItem Nvarchar(25)  NULL"

        sql = sql & vbCrLf & "           ,  IdD Int  NULL"
        sql = sql & vbCrLf & "           ,	IdQuadroD Int  NULL"
        sql = sql & vbCrLf & "           ,	IdGruppiD Nvarchar(15)  NULL"
        sql = sql & vbCrLf & "           ,	IdGruppiRD Nvarchar(15)  NULL"
        sql = sql & vbCrLf & "           ,	MastroD Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	ContoD Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	SottocontoD Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	NomeContoD Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	NomePdCD Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	IdEconD Int  NULL"
        sql = sql & vbCrLf & "           ,	IDGruppoD INT  NULL"
        sql = sql & vbCrLf & "           ,	IDContoD INT  NULL"
        sql = sql & vbCrLf & "           ,	IDProgettoD INT  NULL"
        sql = sql & vbCrLf & "           ,	IDContoPrD INT  NULL"
        sql = sql & vbCrLf & "           ,	BudgetItemD Nvarchar(25)  NULL"
        sql = sql & vbCrLf & "           ,	DettagliD Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,  SaldoD  decimal(18,2) NULL"
        sql = sql & vbCrLf & "           ,  SaldoPrD  decimal(18,2) NULL"
        sql = sql & vbCrLf & "           ,  SaldoCurrD  decimal(18,2) NULL"
        sql = sql & vbCrLf & "           ,  SaldoCurrPrD  decimal(18,2) NULL"

        sql = sql & vbCrLf & "           ,  IdA Int  NULL"
        sql = sql & vbCrLf & "           ,	IdQuadroA Int  NULL"
        sql = sql & vbCrLf & "           ,	IdGruppiA Nvarchar(15)  NULL"
        sql = sql & vbCrLf & "           ,	IdGruppiRA Nvarchar(15)  NULL"
        sql = sql & vbCrLf & "           ,	MastroA Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	ContoA Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	SottocontoA Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	NomeContoA Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	NomePdCA Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,	IdEconA Int  NULL"
        sql = sql & vbCrLf & "           ,	IDGruppoA INT  NULL"
        sql = sql & vbCrLf & "           ,	IDContoA INT  NULL"
        sql = sql & vbCrLf & "           ,	IDProgettoA INT  NULL"
        sql = sql & vbCrLf & "           ,	IDContoPrA INT  NULL"
        sql = sql & vbCrLf & "           ,	BudgetItemA Nvarchar(25)  NULL"
        sql = sql & vbCrLf & "           ,	DettagliA Nvarchar(200)  NULL"
        sql = sql & vbCrLf & "           ,  SaldoA  decimal(18,2) NULL"
        sql = sql & vbCrLf & "           ,  SaldoPrA  decimal(18,2) NULL"
        sql = sql & vbCrLf & "           ,  SaldoCurrA  decimal(18,2) NULL"
        sql = sql & vbCrLf & "           ,  SaldoCurrPrA  decimal(18,2) NULL"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)

        ' View creation goes back to ignoring errors, so an existing view keeps its current
        ' definition instead of being replaced.
        On Error Resume Next


        ' For each Ordine, IdAreaBil, IdModello and IdQuadro group of rows with IdModello 2, the
        ' correlated subqueries count the non-null IDGruppo and IDConto values over all rows with
        ' the same area, model and quadro, whatever their Ordine. Unqualified columns inside a
        ' subquery resolve to alias S, qualified ones to the outer row. For example, three such
        ' rows with one null IDConto give ContaPdc 3 and ContaIdC 2. A null key matches nothing
        ' and counts 0.
        sql = " CREATE View [BilancioSezioniContraContaRighe] AS ("
        sql = sql & vbCrLf & "SELECT     TOP (100) PERCENT Ordine, IdAreaBil, IdModello, IdQuadro,"
        sql = sql & vbCrLf & "    (SELECT     COUNT(IDGruppo) AS Expr1"
        sql = sql & vbCrLf & "      FROM          StampaBilLocale AS S"
        sql = sql & vbCrLf & "      WHERE      (IdAreaBil = StampaBilLocale.IdAreaBil) "
        sql = sql & vbCrLf & "      AND (IdModello = StampaBilLocale.IdModello) "
        sql = sql & vbCrLf & "              AND (IdQuadro = StampaBilLocale.IdQuadro)) AS ContaPdc,"
        sql = sql & vbCrLf & "    (SELECT     COUNT(IDConto) AS Expr1"
        sql = sql & vbCrLf & "      FROM          StampaBilLocale AS S"
        sql = sql & vbCrLf & "      WHERE      (IdAreaBil = StampaBilLocale.IdAreaBil) "
        sql = sql & vbCrLf & "      AND (IdModello = StampaBilLocale.IdModello) "
        sql = sql & vbCrLf & "              AND (IdQuadro = StampaBilLocale.IdQuadro)) AS ContaIdC"
        sql = sql & vbCrLf & "FROM         StampaBilLocale"
        sql = sql & vbCrLf & "WHERE IdModello =2"
        sql = sql & vbCrLf & "GROUP BY Ordine, IdAreaBil, IdModello, IdQuadro"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)


        ' Totals per area and per MastroD/MastroA and IdGruppiRD/IdGruppiRA pair. Proventi is
        ' SaldoD negated and Oneri is SaldoA, so SaldoD values of -150 and -50 in one group give
        ' Proventi 200. Null Mastro values become '' in both SELECT and GROUP BY, so they group
        ' together with empty strings.
        sql = "CREATE VIEW RiepilogoBilancoContra AS ("
        sql = sql & vbCrLf & " SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " BilancioSezioniContra.IdAreaBil"
        sql = sql & vbCrLf & " , BilancioAreeAttETS.Capitolo"
        sql = sql & vbCrLf & " , BilancioAreeAttETS.DescrArea"
        sql = sql & vbCrLf & " , CASE WHEN BilancioSezioniContra.MastroD IS NULL THEN '' ELSE BilancioSezioniContra.MastroD END AS MastroD"
        sql = sql & vbCrLf & " , CASE WHEN BilancioSezioniContra.MastroA IS NULL THEN '' ELSE BilancioSezioniContra.MastroA END AS MastroA"
        sql = sql & vbCrLf & " , BilancioSezioniContra.IdGruppiRD"
        sql = sql & vbCrLf & " , BilancioSezioniContra.IdGruppiRA"
        sql = sql & vbCrLf & " , SUM(BilancioSezioniContra.SaldoD * - 1) AS Proventi"
        sql = sql & vbCrLf & " , SUM(BilancioSezioniContra.SaldoA) AS Oneri"
        sql = sql & vbCrLf & " FROM         BilancioSezioniContra "
        ' The inner join leaves out any row whose IdAreaBil has no matching IdArea in
        ' BilancioAreeAttETS.
        sql = sql & vbCrLf & " INNER JOIN  BilancioAreeAttETS ON BilancioSezioniContra.IdAreaBil = BilancioAreeAttETS.IdArea"
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & " BilancioAreeAttETS.Capitolo"
        sql = sql & vbCrLf & " , BilancioAreeAttETS.DescrArea"
        sql = sql & vbCrLf & " , CASE WHEN BilancioSezioniContra.MastroD IS NULL THEN '' ELSE BilancioSezioniContra.MastroD END"
        sql = sql & vbCrLf & " , CASE WHEN BilancioSezioniContra.MastroA IS NULL THEN '' ELSE BilancioSezioniContra.MastroA END"
        sql = sql & vbCrLf & " , BilancioSezioniContra.IdGruppiRD"
        sql = sql & vbCrLf & " , BilancioSezioniContra.IdGruppiRA"
        sql = sql & vbCrLf & " , BilancioSezioniContra.IdAreaBil"
        sql = sql & vbCrLf & " HAVING      (BilancioSezioniContra.IdAreaBil BETWEEN 1 AND 5)"
        ' TOP (100) PERCENT above is what lets SQL Server accept this ORDER BY inside a view
        ' definition. The HAVING before it acts like a WHERE because IdAreaBil is a grouping
        ' column, keeping areas 1 through 5 inclusive.
        sql = sql & vbCrLf & " ORDER BY BilancioSezioniContra.IdAreaBil"
        sql = sql & vbCrLf & " , BilancioSezioniContra.IdGruppiRD"
        sql = sql & vbCrLf & " )"
        cn.Execute(sql)

        Exit Sub
L0:
        ' Shows the error and writes the failing sql text through SalvaInTxtComando. Resume Next
        ' then continues after the statement that failed, with the L0 handler still active.
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        Resume Next
    End Sub
    ''' <summary>
    ''' Must run before CaricaValoriBilanciCee. It recreates StampaBilLocaleCee empty, and the
    ''' loader only inserts, so loading twice without this call leaves every row in the table twice.
    ''' </summary>
    Public Sub CreaTabellaBilanciCee()
        On Error Resume Next
        ' A failed drop, such as on a first run when the table does not exist, is ignored.
        sql = "DROP TABLE StampaBilLocaleCee "
        cn.Execute(sql)
        On Error GoTo L0
        sql = "CREATE TABLE StampaBilLocaleCee ("
        sql = sql & vbCrLf & "           ID  int IDENTITY(1,1) NOT NULL"
        sql = sql & vbCrLf & "           ,IsoValuta  nvarchar(4) NULL"
        sql = sql & vbCrLf & "           ,Inizio  nvarchar(10) NULL"
        sql = sql & vbCrLf & "           ,Fine  nvarchar(10) NULL"
        sql = sql & vbCrLf & "           ,Area  nvarchar(100) NULL"
        sql = sql & vbCrLf & "           ,Progetto  nvarchar(30) NULL"
        sql = sql & vbCrLf & "           ,Ordine  int NULL"
        sql = sql & vbCrLf & "           ,IDMacro  int NULL"
        sql = sql & vbCrLf & "           ,IdGruppi  nvarchar(25) NULL"
        sql = sql & vbCrLf & "           ,Natura  nvarchar(100) NULL"
        sql = sql & vbCrLf & "           ,IdGruppoC  nvarchar(25) NULL"
        sql = sql & vbCrLf & "           ,IdGruppoD  nvarchar(25) NULL"
        sql = sql & vbCrLf & "           ,Mastro  nvarchar(255) NULL"
        sql = sql & vbCrLf & "           ,Conto  nvarchar(255) NULL"
        sql = sql & vbCrLf & "           ,Gruppi  nvarchar(100) NULL"
        sql = sql & vbCrLf & "           ,Sottogruppi  nvarchar(100) NULL"
        sql = sql & vbCrLf & "           ,category  nvarchar(5) NULL"
        sql = sql & vbCrLf & "           ,Number  int NULL"
        sql = sql & vbCrLf & "           ,contoreport  nvarchar(20) NULL"
        sql = sql & vbCrLf & "           ,Dettagli  nvarchar(100) NULL"
        sql = sql & vbCrLf & "           ,Curr  nvarchar(5) NULL"
        sql = sql & vbCrLf & "           ,Valuta  decimal(18,2) NULL"
        sql = sql & vbCrLf & "           ,Saldo  decimal(18,2) NULL"
        sql = sql & vbCrLf & "           ,SaldoCurr  decimal(18,2) NULL"
        sql = sql & vbCrLf & "           ,SaldoPr  decimal(18,2) NULL"
        sql = sql & vbCrLf & "           ,SaldoPrCurr  decimal(18,2) NULL"
        sql = sql & vbCrLf & "           ,IdGruppo  int NULL"
        sql = sql & vbCrLf & "           ,IdValuta  int NULL"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        Resume Next
    End Sub
    ''' <summary>
    ''' Fills StampaBilLocaleCee for one period, then drops and recreates the two views over it.
    ''' Steps run in this order: insert the chart rows, copy Gruppi into Mastro, compute Saldo for
    ''' DataIni to DataFin and SaldoPr for the same span one year earlier, zero any null balances,
    ''' derive IdGruppoD, rebuild the views. Check3 chooses which transactions feed both balances.
    ''' </summary>
    Public Sub CaricaValoriBilanciCee(ByVal IsoValuta As String, ByVal DataIni As String, ByVal DataFin As String, ByVal Check3 As Boolean, ByVal C_Progetto As Double, ByVal AreaBil As Boolean, ByVal Vero As Boolean)
        ' When IsNt(IsoValuta) is true, the currency text stored in every inserted row becomes
        ' "Euro".
        If IsNt(IsoValuta) Then IsoValuta = "Euro"

        Dim strSql As String
        Dim DataI As Date
        Dim DataF As Date
        Dim PrimoGiornoEsPr As Date
        Dim UltimoGiornoEsPr As Date

        On Error GoTo L0
        ' DataIni and DataFin must be text that CDate can parse; a failure goes to L0.
        DataI = CDate(DataIni)
        DataF = CDate(DataFin)

        ' Each bound moves back one year and keeps its month and day, so 1 April of year N becomes
        ' 1 April of year N-1. DateSerial rolls an impossible day forward, so 29 February of a
        ' leap year becomes 1 March of the year before.
        PrimoGiornoEsPr = DateSerial(Year(DataI) - 1, Month(DataI), DateAndTime.Day(DataI))
        UltimoGiornoEsPr = DateSerial(Year(DataF) - 1, Month(DataF), DateAndTime.Day(DataF))

        ' Each target column takes the select expression in the same position. IDMacro gets
        ' BilancioQuadriETS.IdQuadro, IdGruppi gets IdCodice, Natura gets Quadro, Gruppi gets
        ' Ledger, Sottogruppi gets Master and contoreport gets BudgetItem, so the two lists must
        ' keep the same length and order.
        strSql = "INSERT INTO StampaBilLocaleCee ("
        strSql = strSql & vbCrLf & "IsoValuta  "
        strSql = strSql & vbCrLf & ",Inizio  "
        strSql = strSql & vbCrLf & ",Fine  "
        strSql = strSql & vbCrLf & ",Ordine   "
        strSql = strSql & vbCrLf & ",IDMacro   "
        strSql = strSql & vbCrLf & ",IdGruppi  "
        strSql = strSql & vbCrLf & ",Natura  "
        strSql = strSql & vbCrLf & ",Conto  "
        strSql = strSql & vbCrLf & ",IdGruppoC  "
        strSql = strSql & vbCrLf & ",Gruppi  "
        strSql = strSql & vbCrLf & ",Sottogruppi  "
        strSql = strSql & vbCrLf & ",category  "
        strSql = strSql & vbCrLf & ",Number   "
        strSql = strSql & vbCrLf & ",contoreport  "
        strSql = strSql & vbCrLf & ",Dettagli  "
        strSql = strSql & vbCrLf & ",IdGruppo   "
        strSql = strSql & vbCrLf & ")  "
        strSql = strSql & vbCrLf & " SELECT "
        ' Apostrophes are doubled so the currency and date texts stay inside their quoted
        ' literals. Inizio and Fine store the caller's text, not the parsed dates.
        strSql = strSql & vbCrLf & "'" & Replace(IsoValuta, "'", "''") & "' as IsoValuta "
        strSql = strSql & vbCrLf & ", '" & Replace(DataIni, "'", "''") & "' as Inizio "
        strSql = strSql & vbCrLf & ", '" & Replace(DataFin, "'", "''") & "' as Fine "
        strSql = strSql & vbCrLf & ", GruppiCogeRiclCee.Ordine"
        strSql = strSql & vbCrLf & ", BilancioQuadriETS.IdQuadro"
        strSql = strSql & vbCrLf & ", GruppiCogeRiclCee.IdCodice"
        strSql = strSql & vbCrLf & ", BilancioQuadriETS.Quadro"
        strSql = strSql & vbCrLf & ""
        strSql = strSql & vbCrLf & ", GruppiCogeRiclCee.conto"
        strSql = strSql & vbCrLf & ", GruppiCogeRiclCee.IdGruppoC"
        strSql = strSql & vbCrLf & ", GruppiCogeRiclCee.Ledger"
        strSql = strSql & vbCrLf & ", GruppiCogeRiclCee.Master"

        strSql = strSql & vbCrLf & ",  gruppicoge.category "
        strSql = strSql & vbCrLf & ",  gruppicoge.Number "
        strSql = strSql & vbCrLf & ", Gruppicoge.BudgetItem"
        strSql = strSql & vbCrLf & ",  Gruppicoge.Dettagli"
        strSql = strSql & vbCrLf & ",  Gruppicoge.IdGruppo"
        ' The inner joins keep only Gruppicoge rows whose IDMacro matches a quadro and whose
        ' IDBilCee matches a GruppiCogeRiclCee row; other rows are left out of the print.
        strSql = strSql & vbCrLf & "FROM         BilancioQuadriETS INNER JOIN"
        strSql = strSql & vbCrLf & "                      Gruppicoge ON BilancioQuadriETS.IdQuadro = Gruppicoge.IDMacro INNER JOIN"
        strSql = strSql & vbCrLf & "                      GruppiCogeRiclCee ON Gruppicoge.IDBilCee = GruppiCogeRiclCee.IdNum"
        strSql = strSql & vbCrLf & "ORDER BY BilancioQuadriETS.IdQuadro, GruppiCogeRiclCee.IdCodice"

        cn.Execute(strSql)

        ' Mastro starts as a copy of Gruppi, that is, the Ledger value. EstrazioneBilancioProgetto
        ' exposes it, while EstrazioneBilancioCeeComp neither shows it nor groups by it.
        strSql = "UPDATE StampaBilLocaleCee Set Mastro = Gruppi "
        cn.Execute(strSql)


        ' In this correlated subquery, each row's Saldo is eurodepositi minus EuroPrelievi summed
        ' over PartitaDoppia rows of the same IdGruppo dated within the period; deposits of 1000
        ' and withdrawals of 250 give 750. With no such rows SUM yields NULL, which a later update
        ' turns into 0.
        strSql = "UPDATE StampaBilLocaleCee Set Saldo =  "
        strSql = strSql & vbCrLf & " (Select Sum(eurodepositi-EuroPrelievi)  As Saldo "
        strSql = strSql & vbCrLf & " FROM PartitaDoppia P "
        strSql = strSql & vbCrLf & " WHERE "
        strSql = strSql & vbCrLf & " (P.IdGruppo=StampaBilLocaleCee.IdGruppo) "
        strSql = strSql & vbCrLf & " and (P.DataTransazione Between " & StringaData(DataIni) & " AND " & StringaData(DataFin) & ") "
        ' With Check3 true, only transactions (same NumeroTransazione and idsede) that contain a
        ' line on the group from Id_GruppoApertura are kept. With it false, any transaction with a
        ' line on the group from Id_GruppoChiusuraP or Id_GruppoChiusuraE is dropped. SaldoPr
        ' repeats the same choice.
        If Check3 Then
            strSql = strSql & vbCrLf & " and ( EXISTS"
            strSql = strSql & vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia  AS B "
            strSql = strSql & vbCrLf & "  WHERE"
            strSql = strSql & vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            strSql = strSql & vbCrLf & " and B.idsede = P.idsede"
            strSql = strSql & vbCrLf & " and ("
            strSql = strSql & vbCrLf & " b.idGruppo = " & Id_GruppoApertura()
            strSql = strSql & vbCrLf & " )))  "
        Else
            strSql = strSql & vbCrLf & " and (NOT EXISTS"
            strSql = strSql & vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia  AS B "
            strSql = strSql & vbCrLf & "  WHERE"
            strSql = strSql & vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            strSql = strSql & vbCrLf & " and B.idsede = P.idsede"
            strSql = strSql & vbCrLf & " and ("
            strSql = strSql & vbCrLf & " b.idGruppo = " & Id_GruppoChiusuraP()
            strSql = strSql & vbCrLf & " or"
            strSql = strSql & vbCrLf & " b.idGruppo = " & Id_GruppoChiusuraE()
            strSql = strSql & vbCrLf & " )))  "
        End If

        ' This closes the scalar subquery opened by "(Select", so it must follow whichever branch
        ' ran.
        strSql = strSql & vbCrLf & " )  "
        cn.Execute(strSql)


        ' Same filters as Saldo with both bounds moved back one year, so the two columns differ
        ' only in their period.
        strSql = "UPDATE StampaBilLocaleCee Set SaldoPr =  "
        strSql = strSql & vbCrLf & " (Select Sum(eurodepositi-EuroPrelievi)  As Saldo "
        strSql = strSql & vbCrLf & " FROM PartitaDoppia P "
        strSql = strSql & vbCrLf & " WHERE "
        strSql = strSql & vbCrLf & " (P.IdGruppo=StampaBilLocaleCee.IdGruppo) "
        strSql = strSql & vbCrLf & " and (P.DataTransazione Between " & StringaData(PrimoGiornoEsPr) & " AND " & StringaData(UltimoGiornoEsPr) & ") "
        If Check3 Then
            strSql = strSql & vbCrLf & " and ( EXISTS"
            strSql = strSql & vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia  AS B "
            strSql = strSql & vbCrLf & "  WHERE"
            strSql = strSql & vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            strSql = strSql & vbCrLf & " and B.idsede = P.idsede"
            strSql = strSql & vbCrLf & " and ("
            strSql = strSql & vbCrLf & " b.idGruppo = " & Id_GruppoApertura()
            strSql = strSql & vbCrLf & " )))  "
        Else
            strSql = strSql & vbCrLf & " and (NOT EXISTS"
            strSql = strSql & vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia  AS B "
            strSql = strSql & vbCrLf & "  WHERE"
            strSql = strSql & vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            strSql = strSql & vbCrLf & " and B.idsede = P.idsede"
            strSql = strSql & vbCrLf & " and ("
            strSql = strSql & vbCrLf & " b.idGruppo = " & Id_GruppoChiusuraP()
            strSql = strSql & vbCrLf & " or"
            strSql = strSql & vbCrLf & " b.idGruppo = " & Id_GruppoChiusuraE()
            strSql = strSql & vbCrLf & " )))  "
        End If
        strSql = strSql & vbCrLf & " )  "
        cn.Execute(strSql)

        ' Zeroing nulls after both updates makes accounts with no movements show 0 rather than
        ' NULL in both views.
        strSql = "UPDATE StampaBilLocaleCee Set Saldo = 0 WHERE Saldo is null "
        cn.Execute(strSql)

        strSql = "UPDATE StampaBilLocaleCee Set SaldoPr = 0 WHERE SaldoPr is null "
        cn.Execute(strSql)




        With rrcd1
            Dim codice As String
            Dim i, j As Integer
            ' The keyset cursor with pessimistic locking allows .Update on each row in place,
            ' since IdGruppoD is computed here in code rather than in SQL.
            sql = "select * from StampaBilLocaleCee"
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do While Not .EOF
                codice = .Fields!IdGruppi.Value
                ' IdGruppoD is IdGruppi cut after its second dot, dot included. For '1.2.3', i is
                ' 2 and j is 4, giving '1.2.'. With one dot or none, j is 0 and the code is copied
                ' whole.
                i = InStr(1, codice, ".")
                j = InStr(i + 1, codice, ".")
                If j = 0 Then
                    'chiudo niente
                Else
                    codice = Left(.Fields!IdGruppi.Value, j)

                End If
                .Fields!IdGruppoD.Value = codice
                .Update()
                .MoveNext()
            Loop
            .Close()
        End With
        ' Each view is dropped with errors ignored, covering a first run when it does not exist,
        ' then recreated under L0 so it follows the current column list.
        On Error Resume Next
        strSql = "drop view EstrazioneBilancioProgetto "
        cn.Execute(strSql)
        On Error GoTo L0
        ' This view exposes the table one row per record, with no totals, including Mastro,
        ' contoreport and Dettagli.
        strSql = "Create view EstrazioneBilancioProgetto as ("
        strSql = strSql & vbCrLf & " SELECT "
        strSql = strSql & vbCrLf & "  IsoValuta "
        strSql = strSql & vbCrLf & "            , Inizio "
        strSql = strSql & vbCrLf & "            , Fine "
        strSql = strSql & vbCrLf & "            , Ordine "
        strSql = strSql & vbCrLf & "            , IDMacro "
        strSql = strSql & vbCrLf & "            , IdGruppi "
        strSql = strSql & vbCrLf & "            , Natura "
        strSql = strSql & vbCrLf & "            , IdGruppoC "
        strSql = strSql & vbCrLf & "            , IdGruppoD "
        strSql = strSql & vbCrLf & "            , Conto "
        strSql = strSql & vbCrLf & "            , Mastro"
        strSql = strSql & vbCrLf & "            , Gruppi "
        strSql = strSql & vbCrLf & "            , Sottogruppi "
        strSql = strSql & vbCrLf & "            , contoreport "
        strSql = strSql & vbCrLf & "            , Dettagli "
        strSql = strSql & vbCrLf & "            , Saldo "
        strSql = strSql & vbCrLf & "            , SaldoPr "
        strSql = strSql & vbCrLf & "            , IdValuta "
        strSql = strSql & vbCrLf & " FROM  StampaBilLocaleCee "
        strSql = strSql & vbCrLf & " )"
        On Error GoTo L0
        cn.Execute(strSql)
        On Error Resume Next
        strSql = "drop view EstrazioneBilancioCeeComp "
        cn.Execute(strSql)
        On Error GoTo L0
        ' Totals per combination of the grouped columns, so rows that differ only in columns left
        ' out of GROUP BY, such as Mastro, Dettagli or contoreport, fold into one line. Two rows
        ' with the same keys and Saldo 750 and -200 give 550.
        strSql = "Create view EstrazioneBilancioCeeComp as ("
        strSql = strSql & vbCrLf & " SELECT "
        strSql = strSql & vbCrLf & "  IsoValuta "
        strSql = strSql & vbCrLf & "            , Inizio "
        strSql = strSql & vbCrLf & "            , Fine "
        strSql = strSql & vbCrLf & "            , Ordine "
        strSql = strSql & vbCrLf & "            , IDMacro "
        strSql = strSql & vbCrLf & "            , IdGruppi "
        strSql = strSql & vbCrLf & "            , Natura "
        strSql = strSql & vbCrLf & "            , IdGruppoC "
        strSql = strSql & vbCrLf & "            , IdGruppoD "
        strSql = strSql & vbCrLf & "            , Gruppi "
        strSql = strSql & vbCrLf & "            , SottoGruppi"
        strSql = strSql & vbCrLf & "            , Conto "
        ' SUM over decimal(18,2) returns a wider decimal, and the Cast brings the total back to
        ' decimal(18,2).
        strSql = strSql & vbCrLf & ", Cast(SUM(Saldo) AS Decimal(18,2)) AS Saldo"
        strSql = strSql & vbCrLf & ", Cast(SUM(SaldoPr) AS Decimal(18,2)) AS SaldoPr"
        strSql = strSql & vbCrLf & " FROM  StampaBilLocaleCee "
        strSql = strSql & vbCrLf & "  GROUP BY "
        strSql = strSql & vbCrLf & "  IsoValuta "
        strSql = strSql & vbCrLf & "            , Inizio "
        strSql = strSql & vbCrLf & "            , Fine "
        strSql = strSql & vbCrLf & "            , Ordine "
        strSql = strSql & vbCrLf & "            , IDMacro "
        strSql = strSql & vbCrLf & "            , IdGruppi "
        strSql = strSql & vbCrLf & "            , Natura "
        strSql = strSql & vbCrLf & "            , IdGruppoC "
        strSql = strSql & vbCrLf & "            , IdGruppoD "
        strSql = strSql & vbCrLf & "            , Conto "
        strSql = strSql & vbCrLf & "            , SottoGruppi"
        strSql = strSql & vbCrLf & "            , Gruppi "
        strSql = strSql & vbCrLf & " )"
        On Error GoTo L0
        cn.Execute(strSql)

        Exit Sub
L0:
        ' Saves strSql, the last SQL text built in this routine before the error.
        MsgBox(Err.Description)
        SalvaInTxtComando(strSql)
        Resume Next
    End Sub
    ''' <summary>
    ''' Can be run repeatedly, because COL_LENGTH returns NULL only for a column that is missing, so
    ''' columns already present are skipped.
    ''' </summary>
    Public Sub AggiornaTabelle()

        Dim strSql As String
        On Error GoTo L0

        ' Each column is added by its own ALTER, and only when it is missing, so databases that
        ' already have some of the columns still receive the others.
        strSql = "IF COL_LENGTH('DatiAzienda','IdPaese') IS NULL ALTER  TABLE  DatiAzienda ADD IdPaese nvarchar (2)  NULL"
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','NumeroREA') IS NULL ALTER  TABLE  DatiAzienda ADD NumeroREA nvarchar (20)  NULL"
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','Codice_FattEl') IS NULL ALTER  TABLE  DatiAzienda ADD Codice_FattEl nvarchar (7)  NULL"
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','CodiceINPS') IS NULL ALTER  TABLE  DatiAzienda ADD CodiceINPS nvarchar (20)  NULL"
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','CodiceINAIL') IS NULL ALTER  TABLE  DatiAzienda ADD CodiceINAIL nvarchar (20)  NULL"
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','CapitaleSociale') IS NULL ALTER  TABLE  DatiAzienda ADD CapitaleSociale Decimal(18,2)  NULL"
        ' Adding a NOT NULL column with a default makes SQL Server fill existing rows with that
        ' default, '0' here. StatoLiquidazione and OrganoGoverno get 'LN' the same way.
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','SocioUnico') IS NULL ALTER  TABLE  DatiAzienda ADD SocioUnico Bit not null default'0'"
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','PEC') IS NULL ALTER  TABLE  DatiAzienda ADD PEC nvarchar (255)  NULL"
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','RegimeFiscale') IS NULL ALTER  TABLE  DatiAzienda ADD RegimeFiscale nvarchar (4)  NULL"
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','StatoLiquidazione') IS NULL ALTER  TABLE  DatiAzienda ADD StatoLiquidazione nvarchar (2) NOT NULL Default 'LN'"
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','AttivitaIG') IS NULL ALTER  TABLE  DatiAzienda ADD AttivitaIG ntext NULL "
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','SezioneRU') IS NULL ALTER  TABLE  DatiAzienda ADD SezioneRU ntext NULL"
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','RegimeFisco') IS NULL ALTER  TABLE  DatiAzienda ADD RegimeFisco nvarchar (100) NULL"
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','Sedi') IS NULL ALTER  TABLE  DatiAzienda ADD Sedi ntext NULL"
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','Attivita') IS NULL ALTER  TABLE  DatiAzienda ADD Attivita ntext NULL"
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','OrganoGoverno') IS NULL ALTER  TABLE  DatiAzienda ADD OrganoGoverno nvarchar (100) NOT NULL Default 'LN'"
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','RappresentanteLegale') IS NULL ALTER  TABLE  DatiAzienda ADD RappresentanteLegale nvarchar (100) NULL "
        strSql = strSql & vbCrLf & "IF COL_LENGTH('DatiAzienda','CFRappresentanteLegale') IS NULL ALTER  TABLE  DatiAzienda ADD CFRappresentanteLegale nvarchar(16) NULL "
        ' All the checks reach the server as one batch in a single Execute, one statement per
        ' line.
        cn.Execute(strSql)

        Exit Sub

L0:
        ' Errors here are shown and saved, as in the other routines.
        MsgBox(Err.Description)
        ' strSql holds the whole batch, so the saved text covers every ALTER rather than just the
        ' one that failed.
        SalvaInTxtComando(strSql)
        Resume Next
    End Sub

End Module
