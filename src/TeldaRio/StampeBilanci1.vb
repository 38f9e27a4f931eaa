' Builds SQL Server views and query fragments over the PartitaDoppia ledger for balance-sheet,
' project-spending, supplier-ledger, receipt and registration reports. Each Crea, Estrai and
' Prepara method follows one pattern. It drops the named view, assembles the CREATE VIEW text line
' by line in the shared Sql variable, and runs it through EseguiSqlComm or cn.Execute, resuming at
' the next statement on error. The Stringa functions build FROM/WHERE tails in the module field
' Ssql, and callers splice those tails into their own SELECT. Many queries leave out whole
' transactions (same NumeroTransazione and IdSede) that hold a row in the Id_GruppoApertura,
' Id_GruppoChiusuraP or Id_GruppoChiusuraE groups.
Imports ADODB
''' <summary>
''' Sql and sql are one identifier, because VB names ignore case. The builders below share it and
''' each one rewrites it from its first assignment, so a builder's text must be run before another
''' builder starts.
''' </summary>
Module StampeBilanci1
    Private IdCassa As Double
    Private IdBanca As Double
    ''' <summary>
    ''' StringaBilancioLoco reads IdTerzi and IdTerzi1: a transaction also qualifies there when any
    ''' of its rows is on account IdTerzi or IdTerzi1.
    ''' </summary>
    Private IdTerzi As Double     'id dei terzi
    Private IdTerzi1 As Double     'id dei terzi
    Dim rc As New Recordset
    Private IdDonor As Integer
    Private idTransf As Double
    Private idTransf1 As Double
    ''' <summary>
    ''' When this module-level value is above 1, StringaBilancioLoco also accepts transactions that
    ''' have a row whose contact's IdStato equals the CCStato argument.
    ''' </summary>
    Private C_Stato As Integer
    ''' <summary>
    ''' Scratch buffer shared by the Stringa builders. Each one resets it at its first assignment
    ''' and returns the finished text as its result, so callers rely on nothing left here between
    ''' calls.
    ''' </summary>
    Private Ssql As String
    ''' <summary>
    ''' CreaStampaBusta sets this to True and clears it only when the existing StampaRicevutaBusta
    ''' view returns at least one row. It then decides whether linked tables are refreshed after the
    ''' rebuild.
    ''' </summary>
    Private NonEsiste As Boolean
    ''' <summary>
    ''' Recreates IntestazioneFattura, the company data with its state description, and
    ''' QueryBilancioCee, which totals TmpBilancio per balance-sheet section, account group and
    ''' project. A view is evaluated when it is read, so TmpBilancio must be filled before a report
    ''' queries QueryBilancioCee.
    ''' </summary>
    Public Sub PreparaQueryBilancioCee()
        ' Dropping a view that does not exist raises an error, and Resume Next lets the CREATE
        ' still run. It equally lets any other failure in this method, including a failed CREATE,
        ' pass without notice.
        On Error Resume Next
        Sql = "drop view IntestazioneFattura"
        EseguiSqlComm(Sql)
        ' Because of the inner join, the view returns nothing for a DatiAzienda row whose IdStato
        ' has no match in stati.
        Sql = " CREATE VIEW [IntestazioneFattura] AS "
        Sql = Sql & vbCrLf & " SELECT TOP 100 PERCENT"
        Sql = Sql & vbCrLf & " DatiAzienda.*, stati.DescStato AS DescStato"
        Sql = Sql & vbCrLf & " FROM "
        Sql = Sql + vbCrLf + " DatiAzienda INNER JOIN"
        Sql = Sql + vbCrLf + " stati ON DatiAzienda.IdStato = stati.IdStato"

        EseguiSqlComm(sql)
        Sql = "drop view QueryBilancioCee"
        EseguiSqlComm(sql)
        ' QueryBilancioCee groups the TmpBilancio amounts by OrdineBilancio section and GruppiCoge
        ' group, and the project title splits each group further.
        Sql = " CREATE VIEW [QueryBilancioCee] AS ("
        ' SQL Server accepts ORDER BY inside a view only together with TOP, which is why TOP 100
        ' PERCENT goes with the ORDER BY at the end.
        Sql = Sql & vbCrLf & " SELECT TOP 100 PERCENT"
        Sql = Sql & vbCrLf & " OrdineBilancio.ordine, "
        Sql = Sql & vbCrLf & " OrdineBilancio.IDMacro, "
        Sql = Sql & vbCrLf & " OrdineBilancio.Natura, "
        Sql = Sql & vbCrLf & " gruppicoge.BudgetItem, "
        Sql = Sql & vbCrLf & " gruppicoge.IdGruppi, "
        Sql = Sql & vbCrLf & " gruppicoge.Gruppi, "
        Sql = Sql & vbCrLf & " gruppicoge.Sottogruppi, "
        Sql = Sql & vbCrLf & " gruppicoge.Dettagli, "
        Sql = Sql & vbCrLf & " Sum(TmpBilancio.Apertura) AS Apertura, "
        Sql = Sql & vbCrLf & " Sum(TmpBilancio.MovDare) AS Dare, "
        Sql = Sql & vbCrLf & " Sum(TmpBilancio.MovAvere) AS Avere, "
        Sql = Sql & vbCrLf & " Sum(TmpBilancio.Saldo) AS Saldo,"
        Sql = Sql & vbCrLf & " Sum(TmpBilancio.annoprecedente) AS annoprecedente"
        ' Adding progetti.titolobreve gives one row per project within each group. TmpBilancio
        ' rows with no matching project fall into a row with a NULL title.
        Sql = Sql + vbCrLf + " ,  progetti.titolobreve"
        Sql = Sql & vbCrLf & " FROM "
        Sql = Sql & vbCrLf & " GruppiCoge "
        ' Starting from GruppiCoge with a left join lets a group with no TmpBilancio rows reach
        ' the HAVING test, where its all-NULL sums drop it.
        Sql = Sql & vbCrLf & " left JOIN TmpBilancio ON TmpBilancio.idGruppo = gruppicoge.IDGruppo "
        Sql = Sql + vbCrLf + " left JOIN progetti ON progetti.ID = TmpBilancio.IdProgetto "
        ' This inner join removes any group whose IDMacro has no OrdineBilancio entry, whatever
        ' its amounts.
        Sql = Sql & vbCrLf & " INNER JOIN  OrdineBilancio ON gruppicoge.IDMacro = "
        Sql = Sql & vbCrLf & " OrdineBilancio.IDMacroContiCoge"
        Sql = Sql & vbCrLf & " GROUP BY "
        Sql = Sql & vbCrLf & " OrdineBilancio.ordine, "
        Sql = Sql & vbCrLf & " OrdineBilancio.IDMacro, "
        Sql = Sql & vbCrLf & " OrdineBilancio.Natura, "
        Sql = Sql & vbCrLf & " gruppicoge.IDMacro, "
        Sql = Sql & vbCrLf & " gruppicoge.BudgetItem, "
        Sql = Sql & vbCrLf & " gruppicoge.IdGruppi, "
        Sql = Sql & vbCrLf & " gruppicoge.Gruppi, "
        Sql = Sql & vbCrLf & " gruppicoge.Sottogruppi, "
        Sql = Sql & vbCrLf & " gruppicoge.Dettagli"
        Sql = Sql + vbCrLf + " ,  progetti.titolobreve"
        ' A group survives when at least one of these four sums is not NULL, that is, when it
        ' matched a TmpBilancio row carrying a value. A non-NULL annoprecedente alone does not
        ' keep a group.
        Sql = Sql & vbCrLf & " having"
        Sql = Sql & vbCrLf & " not Sum(TmpBilancio.Apertura) is null "
        Sql = Sql & vbCrLf & " or not Sum(TmpBilancio.MovDare)  is null "
        Sql = Sql & vbCrLf & " or not Sum(TmpBilancio.MovAvere)  is null "
        Sql = Sql & vbCrLf & " or not Sum(TmpBilancio.Saldo)  is null"
        Sql = Sql & vbCrLf & " ORDER BY "
        Sql = Sql & vbCrLf & " OrdineBilancio.ordine, "
        Sql = Sql & vbCrLf & " OrdineBilancio.IDMacro, "
        Sql = Sql & vbCrLf & " gruppicoge.BudgetItem, "
        Sql = Sql & vbCrLf & " gruppicoge.IdGruppi, "
        Sql = Sql & vbCrLf & " gruppicoge.Gruppi, "
        Sql = Sql & vbCrLf & " gruppicoge.Sottogruppi, "
        Sql = Sql & vbCrLf & " gruppicoge.Dettagli, "
        Sql = Sql + vbCrLf + " progetti.titolobreve, "
        Sql = Sql & vbCrLf & " Sum(TmpBilancio.Saldo) DESC)"

        EseguiSqlComm(sql)
    End Sub
    ''' <summary>
    ''' Rebuilds four spending views: per project, year and currency; the same with budget, income
    ''' and local payments; totals across years; and totals up to one year. A given Anno limits rows
    ''' to project/currency pairs that moved in Anno and to movements no later than Anno.
    ''' </summary>
    Public Sub CreaVistaSpesoProgettiValuta(Optional ByRef Anno As Integer = 0)
        On Error Resume Next
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        Sql = "drop view VEstrazioneSpesoProgetti"
        EseguiSqlComm(sql)

        ' VEstrazioneSpesoProgetti has one row per project, calendar year and currency of its
        ' PartitaDoppia movements.
        Sql = " CREATE VIEW [VEstrazioneSpesoProgetti] AS "
        Sql = Sql & vbCrLf & " SELECT "
        Sql = Sql + vbCrLf + " progetti.TitoloBreve, "
        Sql = Sql + vbCrLf + " Year(datatransazione) as Anno, "
        Sql = Sql + vbCrLf + " progetti.IdDateStart, "
        Sql = Sql + vbCrLf + " progetti.IdDateProroga, "
        Sql = Sql + vbCrLf + " progetti.IdDateEnd,"
        Sql = Sql + vbCrLf + " progetti.quotaong, "
        Sql = Sql + vbCrLf + " progetti.QuotaTerzi, "
        Sql = Sql + vbCrLf + " progetti.QuotaVal, "
        Sql = Sql + vbCrLf + " progetti.id,"
        Sql = Sql + vbCrLf + " valute.descrizione,"
        Sql = Sql + vbCrLf + " M.IDPROGETTO,"
        Sql = Sql + vbCrLf + " M.IDValuta,"
        ' BudgetRealizzato is the net of deposits minus withdrawals for the row's group, and 0
        ' when there are none. For example, deposits of 500 and 120 with a withdrawal of 80 give
        ' 540.00.
        Sql = Sql + vbCrLf + " CASE WHEN"
        Sql = Sql + vbCrLf + " SUM(M.ImportoDepositi - M.ImportoPrelievi)  "
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " CAST(SUM(M.ImportoDepositi - M.ImportoPrelievi)  AS decimal(18, 2))  "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " As BudgetRealizzato, "
        ' ImponibileForfait takes the same net for this project, currency and year, but leaves out
        ' accounts listed in ContiForfait and excluded transactions. The subquery is written twice
        ' so that a NULL becomes 0 and any other value is cast to decimal(18,2).
        Sql = Sql + vbCrLf + "CASE WHEN"
        Sql = Sql + vbCrLf + " (SELECT     SUM(ImportoDepositi - ImportoPrelievi) AS Expr1"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  B"
        Sql = Sql + vbCrLf + " WHERE   b.idValuta = M.IDValuta  and b.idprogetto = M.IDPROGETTO and Year(b.datatransazione) = Year(M.datatransazione)"
        Sql = Sql + vbCrLf + " and (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT  * FROM  PartitaDoppia  AS Y "
        Sql = Sql + vbCrLf + "  WHERE"
        Sql = Sql + vbCrLf + " (Y.numerotransazione  = B.numerotransazione "
        Sql = Sql + vbCrLf + " and Y.idsede = B.idsede)"
        Sql = Sql + vbCrLf + " and ("
        Sql = Sql + vbCrLf + " Y.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + "  or  Y.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or  Y.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + ")))"
        Sql = Sql + vbCrLf + " AND (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT    C.idconto"
        Sql = Sql + vbCrLf + " FROM          ContiForfait AS C"
        Sql = Sql + vbCrLf + " WHERE      c.idconto = b.idconto))"
        ' The WHERE already fixes a single project, so GROUP BY idprogetto yields at most one row
        ' and the subquery stays scalar.
        Sql = Sql + vbCrLf + " GROUP BY idprogetto)"
        Sql = Sql + vbCrLf + "  IS NULL THEN 0 ELSE"
        Sql = Sql + vbCrLf + " cast((SELECT     SUM(ImportoDepositi - ImportoPrelievi) AS Expr1"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  B"
        Sql = Sql + vbCrLf + " WHERE   b.idValuta = M.IDValuta  and    b.idprogetto = M.IDPROGETTO  and Year(b.datatransazione) = Year(M.datatransazione)"
        Sql = Sql + vbCrLf + " and (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT  * FROM  PartitaDoppia  AS Y "
        Sql = Sql + vbCrLf + "  WHERE"
        Sql = Sql + vbCrLf + " (Y.numerotransazione  = B.numerotransazione "
        Sql = Sql + vbCrLf + " and Y.idsede = B.idsede)"
        Sql = Sql + vbCrLf + " and ("
        Sql = Sql + vbCrLf + " Y.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + "  or  Y.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or Y.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + "))) "
        Sql = Sql + vbCrLf + " AND (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT    C.idconto"
        Sql = Sql + vbCrLf + " FROM          ContiForfait AS C"
        Sql = Sql + vbCrLf + " WHERE      c.idconto = b.idconto))"
        Sql = Sql + vbCrLf + " GROUP BY idprogetto) "
        Sql = Sql + vbCrLf + "  AS decimal(18, 2))"
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " AS ImponibileForfait,"
        ' percForfait sums QuotaForfait over the ContiForfait entries whose account belongs to
        ' this project, with no year or currency condition. Two entries of 5 and 2.5 give 7.50.
        Sql = Sql + vbCrLf + " CASE WHEN "
        Sql = Sql + vbCrLf + " (SELECT     SUM(D.QuotaForfait) AS Percen"
        Sql = Sql + vbCrLf + " FROM          ContiForfait D INNER JOIN"
        Sql = Sql + vbCrLf + " conti ON D.IDconto = conti.IdConto"
        Sql = Sql + vbCrLf + " WHERE      "
        Sql = Sql + vbCrLf + " Conti.idprogetto = progetti.id"
        Sql = Sql + vbCrLf + " )"
        Sql = Sql + vbCrLf + "  IS NULL THEN 0 ELSE"
        Sql = Sql + vbCrLf + " cast((SELECT     SUM(D.QuotaForfait) AS Percen"
        Sql = Sql + vbCrLf + " FROM          ContiForfait D INNER JOIN"
        Sql = Sql + vbCrLf + " conti ON D.IDconto = conti.IdConto"
        Sql = Sql + vbCrLf + " WHERE      "
        Sql = Sql + vbCrLf + " Conti.idprogetto = progetti.id"
        Sql = Sql + vbCrLf + " )"
        Sql = Sql + vbCrLf + "  AS decimal(18, 2)) "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " AS percForfait"
        ' Starting from progetti with a left join keeps projects that have no movements. Their M
        ' columns are NULL, so they appear with a NULL year and currency unless the Anno filter
        ' removes them.
        Sql = Sql + vbCrLf + " FROM "
        Sql = Sql + vbCrLf + " progetti  left JOIN"
        Sql = Sql + vbCrLf + " PartitaDoppia  as M ON M.IdProgetto = progetti.ID"
        Sql = Sql + vbCrLf + " left JOIN valute ON valute.id = M.IDValuta"
        ' Rows of any transaction (same numerotransazione and idsede) that contains an opening or
        ' closing group row are left out of BudgetRealizzato.
        Sql = Sql + vbCrLf + " where (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT  * FROM  PartitaDoppia  AS Z "
        Sql = Sql + vbCrLf + "  WHERE"
        Sql = Sql + vbCrLf + " (Z.numerotransazione = M.numerotransazione"
        Sql = Sql + vbCrLf + " and Z.idsede = M.idsede)"
        Sql = Sql + vbCrLf + " and ("
        Sql = Sql + vbCrLf + " Z.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + "  or Z.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or Z.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + ")))"
        ' Project id 101 is excluded from this view.
        Sql = Sql + vbCrLf + " and not progetti.id = 101 "

        ' With Anno 2022, a project/currency pair keeps its rows only if some movement falls in
        ' 2022. A pair that moved in 2021 and 2023 but not in 2022 disappears entirely, and a
        ' project with no movements fails the match on NULL ids.
        If Not IsNt(Anno) Then
            Sql = sql & vbCrLf + " and EXISTS (SELECT N.idprogetto FROM PartitaDoppia  as N WHERE YEAR(N.DataTransazione) = " & Anno & " and N.idprogetto =M.idprogetto and n.idValuta = m.idValuta)"
        End If

        Sql = Sql & vbCrLf & " GROUP BY "
        Sql = Sql & vbCrLf & " progetti.TitoloBreve, "
        Sql = Sql + vbCrLf + " Year(datatransazione), "
        Sql = Sql + vbCrLf + " progetti.IdDateStart, "
        Sql = Sql + vbCrLf + " progetti.IdDateProroga, "
        Sql = Sql + vbCrLf + " progetti.IdDateEnd, "
        Sql = Sql + vbCrLf + " progetti.id,"
        Sql = Sql + vbCrLf + " valute.descrizione,"
        Sql = Sql + vbCrLf + " M.idValuta,"
        Sql = Sql + vbCrLf + " M.IDPROGETTO,"
        Sql = Sql + vbCrLf + " progetti.QuotaOng , "
        Sql = Sql & vbCrLf & " progetti.QuotaTerzi, "
        Sql = Sql & vbCrLf & " progetti.QuotaVal"
        ' HAVING then keeps years up to Anno. With movements in 2021, 2022 and 2023 and Anno 2022,
        ' only the 2021 and 2022 rows remain.
        If Not IsNt(Anno) Then
            sql = sql & vbCrLf + " HAVING      (YEAR(M.DataTransazione) < " & Anno & " OR YEAR(M.DataTransazione) = " & Anno & ")"
        End If

        EseguiSqlComm(sql)

        Sql = "drop view VEstrazioneSpesoEBudget"
        EseguiSqlComm(sql)

        ' VEstrazioneSpesoEBudget has the same per-year rows, plus the project's archive state,
        ' approved budget, income and PagatoLoco.
        Sql = " CREATE VIEW [VEstrazioneSpesoEBudget] AS "
        Sql = Sql & vbCrLf & " SELECT "
        ' progettiarchivio is left-joined, so IdStato is NULL for a project with no archive row.
        ' Several archive rows with different IdStato would split the project into one row per
        ' IdStato.
        Sql = Sql + vbCrLf + " progettiarchivio.IdStato, "
        Sql = Sql + vbCrLf + " progetti.TitoloBreve, "
        Sql = Sql + vbCrLf + " YEAR(M.DataTransazione) AS Anno,"
        Sql = Sql + vbCrLf + " progetti.IdDateStart, "
        Sql = Sql + vbCrLf + " progetti.IdDateEnd, "
        Sql = Sql + vbCrLf + " progetti.IdDateProroga, "
        Sql = Sql + vbCrLf + " valute.descrizione,"
        Sql = Sql + vbCrLf + " M.idValuta,"
        Sql = Sql + vbCrLf + " CASE WHEN"
        Sql = Sql + vbCrLf + " SUM(M.ImportoDepositi - M.ImportoPrelievi)  "
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " CAST(SUM(M.ImportoDepositi - M.ImportoPrelievi)  AS decimal(18, 2))  "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " As BudgetRealizzato, "
        Sql = Sql + vbCrLf + " CASE WHEN"
        Sql = Sql + vbCrLf + " (SELECT  SUM(ImportoDepositi - ImportoPrelievi) AS Expr1"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  B"
        Sql = Sql + vbCrLf + "  WHERE  b.idValuta = M.idValuta and    b.idprogetto = M.idprogetto AND Year(b.datatransazione) = Year(M.datatransazione) "
        Sql = Sql + vbCrLf + " AND (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT     *"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  AS Y"
        Sql = Sql + vbCrLf + " WHERE      (Y.numerotransazione = B.numerotransazione AND Y.idsede = B.idsede) "
        Sql = Sql + vbCrLf + " AND ("
        Sql = Sql + vbCrLf + " y.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + "  or  Y.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or Y.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + " ))) AND (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT    C.idconto"
        Sql = Sql + vbCrLf + " FROM          ContiForfait AS C"
        Sql = Sql + vbCrLf + " WHERE      c.idconto = b.idconto))"
        Sql = Sql + vbCrLf + " GROUP BY idprogetto) "
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " cast("
        Sql = Sql + vbCrLf + " (SELECT     SUM(ImportoDepositi - ImportoPrelievi) AS Expr1"
        Sql = Sql + vbCrLf + " FROM         PartitaDoppia  B"
        Sql = Sql + vbCrLf + " WHERE     b.idValuta = M.idValuta and    b.idprogetto = M.idprogetto  AND Year(b.datatransazione) = Year(M.datatransazione) AND (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT     *"
        Sql = Sql + vbCrLf + "   FROM          PartitaDoppia  AS Y"
        Sql = Sql + vbCrLf + "   WHERE      (Y.numerotransazione = B.numerotransazione AND Y.idsede = B.idsede) AND ("
        Sql = Sql + vbCrLf + " y.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + " or  y.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or Y.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + " ))) AND (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT    C.idconto"
        Sql = Sql + vbCrLf + "   FROM          ContiForfait AS C"
        Sql = Sql + vbCrLf + "   WHERE      c.idconto = b.idconto))"
        Sql = Sql + vbCrLf + " GROUP BY idprogetto) "
        Sql = Sql + vbCrLf + "  AS decimal(18, 2)) "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " AS ImponibileForfait, "
        Sql = Sql + vbCrLf + " CASE WHEN"
        Sql = Sql + vbCrLf + " (SELECT     SUM(D.QuotaForfait) AS Percen"
        Sql = Sql + vbCrLf + " FROM          ContiForfait D INNER JOIN"
        Sql = Sql + vbCrLf + "                        conti ON D.IDconto = conti.IdConto"
        Sql = Sql + vbCrLf + " WHERE      Conti.idprogetto = progetti.id) "
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " cast("
        Sql = Sql + vbCrLf + " (SELECT     SUM(D.QuotaForfait) AS Percen"
        Sql = Sql + vbCrLf + "   FROM         ContiForfait D INNER JOIN"
        Sql = Sql + vbCrLf + "                         conti ON D.IDconto = conti.IdConto"
        Sql = Sql + vbCrLf + "   WHERE     Conti.idprogetto = progetti.id) "
        Sql = Sql + vbCrLf + "  AS decimal(18, 2)) "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " AS percForfait, "
        Sql = Sql + vbCrLf + " progetti.quotaong, "
        Sql = Sql + vbCrLf + " progetti.QuotaTerzi, "
        Sql = Sql + vbCrLf + " progetti.QuotaVal,"
        Sql = Sql + vbCrLf + " M.idprogetto,progetti.id,"
        ' Budget is filled only on rows whose currency equals the project's idValutareport. A
        ' project reporting in currency 1 with movements in currencies 1 and 3 gets its budget on
        ' the currency-1 rows and 0 on the others. budgetriepilogo must hold at most one row per
        ' project for the subquery to stay scalar.
        Sql = Sql + vbCrLf + " CASE WHEN"
        Sql = Sql + vbCrLf + " (SELECT     BudgetEuro as Expr1"
        Sql = Sql + vbCrLf + " FROM         budgetriepilogo inner join progetti on progetti.id = budgetriepilogo.idprogetto"
        Sql = Sql + vbCrLf + " WHERE    progetti.idValutareport = M.idValuta and progetti.id = M.idprogetto )"
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " cast("
        Sql = Sql + vbCrLf + " (SELECT     BudgetEuro as Expr1"
        Sql = Sql + vbCrLf + " FROM         budgetriepilogo inner join progetti on progetti.id = budgetriepilogo.idprogetto"
        Sql = Sql + vbCrLf + " WHERE    progetti.idValutareport = M.idValuta and progetti.id = M.idprogetto )"
        Sql = Sql + vbCrLf + "  AS decimal(18, 2)) "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " AS Budget, "
        Sql = Sql + vbCrLf + " CASE WHEN"
        ' BudgetValuta follows the same currency rule as Budget, reading the BudgetValuta column
        ' instead of BudgetEuro.
        Sql = Sql + vbCrLf + " (SELECT     BudgetValuta AS Expr1"
        Sql = Sql + vbCrLf + " FROM         budgetriepilogo inner join progetti on progetti.id = budgetriepilogo.idprogetto"
        Sql = Sql + vbCrLf + " WHERE    progetti.idValutareport = M.idValuta and progetti.id = M.idprogetto )"
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " cast("
        Sql = Sql + vbCrLf + " (SELECT     BudgetValuta AS Expr1"
        Sql = Sql + vbCrLf + " FROM         budgetriepilogo inner join progetti on progetti.id = budgetriepilogo.idprogetto"
        Sql = Sql + vbCrLf + " WHERE    progetti.idValutareport = M.idValuta and progetti.id = M.idprogetto )"
        Sql = Sql + vbCrLf + "  AS decimal(18, 2)) "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " AS BudgetValuta "
        ' Introiti sums the project's rows in group Id_GruppoIntroiti for this currency, in this
        ' row's year and every earlier year, skipping opening and closing transactions.
        Sql = Sql + vbCrLf + ", CASE WHEN"
        ' When Nome_Azienda, lower-cased, matches this Like pattern, only withdrawals are summed;
        ' otherwise it sums withdrawals minus deposits. With 2020 income rows of 100 withdrawn and
        ' 10 deposited and a 2021 row of 50 withdrawn, the 2021 row shows 140, or 150 under the
        ' pattern.
        If LCase(Nome_Azienda) Like "*evdarex*" Then
            Sql = Sql + vbCrLf + " (SELECT     SUM(ImportoPrelievi) AS Expr1"
        Else
            Sql = Sql + vbCrLf + " (SELECT     SUM(ImportoPrelievi - ImportoDepositi) AS Expr1"
        End If

        Sql = Sql + vbCrLf + "   FROM          PartitaDoppia  NN"
        Sql = Sql + vbCrLf + "       WHERE      NN.IdProgetto = progetti.id and nn.idValuta = M.idValuta  "
        Sql = Sql + vbCrLf + "   AND (NN.idgruppo = " & Id_GruppoIntroiti() & ") "
        Sql = Sql + vbCrLf + " AND (Year(NN.datatransazione) = Year(M.datatransazione) or Year(NN.datatransazione) < Year(M.datatransazione))"
        Sql = Sql + vbCrLf + " and  (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT     *"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  AS Z"
        Sql = Sql + vbCrLf + " WHERE      (Z.numerotransazione = nn.numerotransazione AND Z.idsede = nn.idsede) AND ("
        Sql = Sql + vbCrLf + " Z.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + "  or Z.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or Z.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + " ))) "
        Sql = Sql + vbCrLf + "   ) IS NULL THEN 0 ELSE "
        ' The second copy of the subquery has to take the same branch as the first, or the NULL
        ' test and the returned value would describe different sums.
        If LCase(Nome_Azienda) Like "*evdarex*" Then
            Sql = Sql + vbCrLf + "  cast((SELECT     SUM(ImportoPrelievi) AS Expr1"
        Else
            Sql = Sql + vbCrLf + "  cast((SELECT     SUM(ImportoPrelievi - ImportoDepositi) AS Expr1"
        End If
        Sql = Sql + vbCrLf + "   FROM          PartitaDoppia  NN"
        Sql = Sql + vbCrLf + "       WHERE      NN.IdProgetto = progetti.id and nn.idValuta = M.idValuta  "
        ' Id_GruppoIntroiti is called without parentheses here, and VB treats that as the same
        ' call as Id_GruppoIntroiti().
        Sql = Sql + vbCrLf + "   AND (NN.idgruppo = " & Id_GruppoIntroiti & ") "
        Sql = Sql + vbCrLf + " AND (Year(NN.datatransazione) = Year(M.datatransazione) or Year(NN.datatransazione) < Year(M.datatransazione))"
        Sql = Sql + vbCrLf + " and  (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT     *"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  AS Z"
        Sql = Sql + vbCrLf + " WHERE      (Z.numerotransazione = nn.numerotransazione AND Z.idsede = nn.idsede) AND ("
        Sql = Sql + vbCrLf + " Z.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + "  or  Z.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or Z.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + " ))) "
        Sql = Sql + vbCrLf + "   )  AS decimal(18, 2)) END AS Introiti    "
        ' PagatoLoco sums vv deposits minus withdrawals, and StringaLocoTuttiValuta supplies the
        ' FROM and WHERE that define vv. Unlike the other columns, it has no NULL-to-0 guard, so
        ' it is NULL when nothing matches.
        Sql = Sql + vbCrLf + ", cast ((select sum(vv.ImportoDepositi-"
        Sql = Sql + vbCrLf + " VV.Importoprelievi) as expr2 "
        Sql = Sql + StringaLocoTuttiValuta()
        Sql = Sql + vbCrLf + ")  AS decimal(18, 2)) as PagatoLoco"
        Sql = Sql + vbCrLf + " FROM  "
        Sql = Sql + vbCrLf + "    progetti"
        Sql = Sql + vbCrLf + "    left JOIN"
        Sql = Sql + vbCrLf + "    PartitaDoppia  M ON M.IdProgetto = progetti.ID"
        Sql = Sql + vbCrLf + "    left JOIN"
        Sql = Sql + vbCrLf + "    progettiarchivio ON progettiarchivio.IdProgetto = progetti.ID"
        Sql = Sql + vbCrLf + "    left JOIN"
        Sql = Sql + vbCrLf + "    valute ON valute.id = M.IDValuta"
        Sql = Sql + vbCrLf + " WHERE     "
        Sql = Sql + vbCrLf + " (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT     *"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  AS Z"
        Sql = Sql + vbCrLf + " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Sql = Sql + vbCrLf + " Z.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + " or  Z.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + " Or Z.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + " ))) "
        Sql = Sql + vbCrLf + " AND "
        Sql = Sql + vbCrLf + " (NOT (progetti.id = 101))"
        If Not IsNt(Anno) Then
            Sql = sql & vbCrLf + " and EXISTS (SELECT N.idprogetto FROM PartitaDoppia  as N WHERE YEAR(N.DataTransazione) = " & Anno & " and N.idprogetto =M.idprogetto and n.idValuta = m.idValuta)"
        End If

        Sql = Sql + vbCrLf + " GROUP BY "
        Sql = Sql + vbCrLf + " progetti.TitoloBreve, "
        Sql = Sql + vbCrLf + " YEAR(M.DataTransazione), "
        Sql = Sql + vbCrLf + " progetti.IdDateStart, "
        Sql = Sql + vbCrLf + " progetti.IdDateProroga, "
        Sql = Sql + vbCrLf + " progetti.IdDateEnd, "
        Sql = Sql + vbCrLf + " M.idprogetto,progetti.id,"
        Sql = Sql + vbCrLf + " valute.descrizione,"
        Sql = Sql + vbCrLf + " M.idValuta,"
        Sql = Sql & vbCrLf & " progetti.QuotaOng , "
        Sql = Sql & vbCrLf & " progetti.QuotaTerzi, "
        Sql = Sql & vbCrLf & " progetti.QuotaVal, "
        Sql = Sql + vbCrLf + " progettiarchivio.IdStato"
        If Not IsNt(Anno) Then

            Sql = Sql + vbCrLf + " HAVING      (YEAR(M.DataTransazione) < " & Anno & " OR YEAR(M.DataTransazione) = " & Anno & ")"
        End If
        ' From here an error jumps to the NonEsiste label, whose Resume Next continues after the
        ' failed statement, so the remaining views are still attempted.
        On Error GoTo NonEsiste
        EseguiSqlComm(sql)
        Sql = "drop view VEstrazioneSpesoEBudgetTotale"
        EseguiSqlComm(sql)

        ' VEstrazioneSpesoEBudgetTotale has the same measures without a year column: one row per
        ' project and currency, summed over every year kept by the filters.
        Sql = " CREATE VIEW [VEstrazioneSpesoEBudgetTotale] AS "
        Sql = Sql & vbCrLf & " SELECT "
        Sql = Sql + vbCrLf + " progettiarchivio.IdStato, "
        Sql = Sql + vbCrLf + " progetti.TitoloBreve, "
        Sql = Sql + vbCrLf + " progetti.IdDateStart, "
        Sql = Sql + vbCrLf + " progetti.IdDateEnd, "
        Sql = Sql + vbCrLf + " progetti.IdDateProroga, "
        Sql = Sql + vbCrLf + " CASE WHEN"
        Sql = Sql + vbCrLf + " SUM(M.ImportoDepositi - M.ImportoPrelievi)  "
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " CAST(SUM(M.ImportoDepositi - M.ImportoPrelievi)  AS decimal(18, 2))  "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " As BudgetRealizzato, "
        Sql = Sql + vbCrLf + " CASE WHEN"
        Sql = Sql + vbCrLf + " (SELECT  SUM(ImportoDepositi - ImportoPrelievi) AS Expr1"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  B"
        ' Here ImponibileForfait has no year condition, so it covers every year of the project in
        ' that currency, not only the years the outer Anno filter keeps.
        Sql = Sql + vbCrLf + "  WHERE      b.idprogetto =progetti.id and b.idValuta = M.idValuta   "
        Sql = Sql + vbCrLf + " AND (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT     *"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  AS Y"
        Sql = Sql + vbCrLf + " WHERE      (Y.numerotransazione = B.numerotransazione AND Y.idsede = B.idsede) "
        Sql = Sql + vbCrLf + " AND ("
        Sql = Sql + vbCrLf + " y.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + "  or  Y.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or  Y.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + " ))) AND (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT    C.idconto"
        Sql = Sql + vbCrLf + " FROM          ContiForfait AS C"
        Sql = Sql + vbCrLf + " WHERE      c.idconto = b.idconto))"
        Sql = Sql + vbCrLf + " GROUP BY idprogetto) "
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " cast("
        Sql = Sql + vbCrLf + " (SELECT     SUM(ImportoDepositi - ImportoPrelievi) AS Expr1"
        Sql = Sql + vbCrLf + " FROM         PartitaDoppia  B"
        Sql = Sql + vbCrLf + " WHERE     b.idprogetto =progetti.id and b.idValuta = M.idValuta  AND (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT     *"
        Sql = Sql + vbCrLf + "   FROM          PartitaDoppia  AS Y"
        Sql = Sql + vbCrLf + "   WHERE      (Y.numerotransazione = B.numerotransazione AND Y.idsede = B.idsede) AND ("
        Sql = Sql + vbCrLf + " y.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + "  or  Y.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or Y.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + " ))) AND (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT    C.idconto"
        Sql = Sql + vbCrLf + "   FROM          ContiForfait AS C"
        Sql = Sql + vbCrLf + "   WHERE      c.idconto = b.idconto))"
        Sql = Sql + vbCrLf + " GROUP BY idprogetto) "
        Sql = Sql + vbCrLf + "  AS decimal(18, 2)) "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " AS ImponibileForfait, "
        Sql = Sql + vbCrLf + " CASE WHEN"
        Sql = Sql + vbCrLf + " (SELECT     SUM(D.QuotaForfait) AS Percen"
        Sql = Sql + vbCrLf + " FROM          ContiForfait D INNER JOIN"
        Sql = Sql + vbCrLf + "                        conti ON D.IDconto = conti.IdConto"
        Sql = Sql + vbCrLf + " WHERE      Conti.idprogetto = progetti.id) "
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " cast("
        Sql = Sql + vbCrLf + " (SELECT     SUM(D.QuotaForfait) AS Percen"
        Sql = Sql + vbCrLf + "   FROM         ContiForfait D INNER JOIN"
        Sql = Sql + vbCrLf + "                         conti ON D.IDconto = conti.IdConto"
        Sql = Sql + vbCrLf + "   WHERE     Conti.idprogetto = progetti.id) "
        Sql = Sql + vbCrLf + "  AS decimal(18, 2)) "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " AS percForfait, "
        Sql = Sql + vbCrLf + " progetti.quotaong, "
        Sql = Sql + vbCrLf + " progetti.QuotaTerzi, "
        Sql = Sql + vbCrLf + " progetti.QuotaVal,"
        Sql = Sql + vbCrLf + " M.idprogetto,progetti.id,"
        Sql = Sql + vbCrLf + " CASE WHEN"
        Sql = Sql + vbCrLf + " (SELECT     BudgetEuro as Expr1"
        Sql = Sql + vbCrLf + " FROM         budgetriepilogo inner join progetti on progetti.id = budgetriepilogo.idprogetto"
        Sql = Sql + vbCrLf + " WHERE    progetti.idValutareport = M.idValuta and progetti.id = M.idprogetto )"
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " cast("
        Sql = Sql + vbCrLf + " (SELECT     BudgetEuro as Expr1"
        Sql = Sql + vbCrLf + " FROM         budgetriepilogo inner join progetti on progetti.id = budgetriepilogo.idprogetto"
        Sql = Sql + vbCrLf + " WHERE    progetti.idValutareport = M.idValuta and progetti.id = M.idprogetto )"
        Sql = Sql + vbCrLf + "  AS decimal(18, 2)) "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " AS Budget, "
        Sql = Sql + vbCrLf + " CASE WHEN"
        Sql = Sql + vbCrLf + " (SELECT     BudgetValuta AS Expr1"
        Sql = Sql + vbCrLf + " FROM         budgetriepilogo inner join progetti on progetti.id = budgetriepilogo.idprogetto"
        Sql = Sql + vbCrLf + " WHERE    progetti.idValutareport = M.idValuta and progetti.id = M.idprogetto )"
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " cast("
        Sql = Sql + vbCrLf + " (SELECT     BudgetValuta AS Expr1"
        Sql = Sql + vbCrLf + " FROM         budgetriepilogo inner join progetti on progetti.id = budgetriepilogo.idprogetto"
        Sql = Sql + vbCrLf + " WHERE    progetti.idValutareport = M.idValuta and progetti.id = M.idprogetto )"
        Sql = Sql + vbCrLf + "  AS decimal(18, 2)) "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " AS BudgetValuta "
        Sql = Sql + vbCrLf + ", CASE WHEN"
        If LCase(Nome_Azienda) Like "*evdarex*" Then
            Sql = Sql + vbCrLf + " (SELECT     SUM(ImportoPrelievi) AS Expr1"
        Else
            Sql = Sql + vbCrLf + " (SELECT     SUM(ImportoPrelievi - ImportoDepositi) AS Expr1"
        End If
        Sql = Sql + vbCrLf + "   FROM          PartitaDoppia  NN"
        ' This Introiti has no year condition either, so it includes years after Anno.
        Sql = Sql + vbCrLf + "       WHERE      NN.IdProgetto = progetti.id and nn.idValuta = M.idValuta  "
        Sql = Sql + vbCrLf + "   AND (NN.idgruppo = " & Id_GruppoIntroiti() & ") "
        Sql = Sql + vbCrLf + " and  (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT     *"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  AS Z"
        Sql = Sql + vbCrLf + " WHERE      (Z.numerotransazione = nn.numerotransazione AND Z.idsede = nn.idsede) AND ("
        Sql = Sql + vbCrLf + " Z.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + "  or Z.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or Z.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + " ))) "
        Sql = Sql + vbCrLf + "   ) IS NULL THEN 0 ELSE"
        If LCase(Nome_Azienda) Like "*evdarex*" Then
            Sql = Sql + vbCrLf + "  cast((SELECT     SUM(ImportoPrelievi) AS Expr1"
        Else
            Sql = Sql + vbCrLf + "  cast((SELECT     SUM(ImportoPrelievi - ImportoDepositi) AS Expr1"
        End If
        Sql = Sql + vbCrLf + "   FROM          PartitaDoppia  NN"
        Sql = Sql + vbCrLf + "       WHERE      NN.IdProgetto = progetti.id and nn.idValuta = M.idValuta  "
        Sql = Sql + vbCrLf + "   AND (NN.idgruppo = " & Id_GruppoIntroiti & ") "
        Sql = Sql + vbCrLf + " and  (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT     *"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  AS Z"
        Sql = Sql + vbCrLf + " WHERE      (Z.numerotransazione = nn.numerotransazione AND Z.idsede = nn.idsede) AND ("
        Sql = Sql + vbCrLf + " Z.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + "  or z.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or Z.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + " ))) "
        Sql = Sql + vbCrLf + "   )  AS decimal(18, 2)) END AS Introiti    "
        Sql = Sql + vbCrLf + ", cast ((select sum(vv.ImportoDepositi-"
        Sql = Sql + vbCrLf + " VV.Importoprelievi) as expr2 "
        Sql = Sql + StringaLocoTuttiTotaleValuta()
        Sql = Sql + vbCrLf + ")  AS decimal(18, 2)) as PagatoLoco"
        Sql = Sql + vbCrLf + " FROM  "
        Sql = Sql + vbCrLf + "    progetti"
        Sql = Sql + vbCrLf + "    left JOIN"
        Sql = Sql + vbCrLf + "    PartitaDoppia  M ON M.IdProgetto = progetti.ID"
        Sql = Sql + vbCrLf + "    left JOIN"
        Sql = Sql + vbCrLf + "    valute ON M.IdValuta = valute.ID"
        Sql = Sql + vbCrLf + "    left JOIN"
        Sql = Sql + vbCrLf + "    progettiarchivio ON progettiarchivio.IdProgetto = progetti.ID"
        Sql = Sql + vbCrLf + " WHERE     "
        Sql = Sql + vbCrLf + " (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT     *"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  AS Z"
        Sql = Sql + vbCrLf + " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Sql = Sql + vbCrLf + " Z.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + "  or z.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or Z.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + " ))) "
        Sql = Sql + vbCrLf + " AND "
        Sql = Sql + vbCrLf + " (NOT (progetti.id = 101))"
        ' With no year in the GROUP BY, the Anno limits move from HAVING into WHERE. Rows after
        ' Anno are removed before summing, and the pair must still have moved in Anno itself.
        If Not IsNt(Anno) Then
            Sql = sql & vbCrLf + " and EXISTS (SELECT N.idprogetto FROM PartitaDoppia  as N WHERE YEAR(N.DataTransazione) = " & Anno & " and N.idprogetto =progetti.id and n.idValuta = M.idValuta )"
        End If
        If Not IsNt(Anno) Then
            Sql = sql & vbCrLf + " and      (YEAR(M.DataTransazione) < " & Anno & " OR YEAR(M.DataTransazione) = " & Anno & ")"
        End If

        Sql = Sql + vbCrLf + " GROUP BY "
        Sql = Sql + vbCrLf + " progetti.TitoloBreve, "
        Sql = Sql + vbCrLf + " progetti.IdDateStart, "
        Sql = Sql + vbCrLf + " progetti.IdDateProroga, "
        Sql = Sql + vbCrLf + " progetti.IdDateEnd, "
        Sql = Sql + vbCrLf + " valute.descrizione,"
        Sql = Sql + vbCrLf + " M.idValuta,"
        Sql = Sql + vbCrLf + " M.idprogetto,progetti.id,"
        Sql = Sql & vbCrLf & " progetti.QuotaOng , "
        Sql = Sql & vbCrLf & " progetti.QuotaTerzi, "
        Sql = Sql & vbCrLf & " progetti.QuotaVal, "
        Sql = Sql + vbCrLf + " progettiarchivio.IdStato"
        EseguiSqlComm(sql)
        ' VEstrazioneSpesoEBudgetTotaleAnno holds cumulative totals up to one year, and that year
        ' is written into the view as a constant Anno column.
        Sql = "drop view VEstrazioneSpesoEBudgetTotaleAnno"
        EseguiSqlComm(sql)

        ' Anno defaults to the current year only for this last view. Because Anno is ByRef, the
        ' new value also reaches a variable the caller passed.
        If IsNt(Anno) Then
            Anno = Year(Today)
        End If
        Sql = " CREATE VIEW [VEstrazioneSpesoEBudgetTotaleAnno] AS "
        Sql = Sql & vbCrLf & " SELECT "
        ' The year is inlined as a literal: with Anno 2024 the select list begins with 2024 as
        ' Anno, and the view keeps that year until it is rebuilt.
        Sql = Sql & Anno & " as Anno, "
        Sql = Sql + vbCrLf + " progettiarchivio.IdStato, "
        Sql = Sql + vbCrLf + " progetti.TitoloBreve, "
        Sql = Sql + vbCrLf + " progetti.IdDateStart, "
        Sql = Sql + vbCrLf + " progetti.IdDateEnd, "
        Sql = Sql + vbCrLf + " progetti.IdDateProroga, "
        Sql = Sql + vbCrLf + " valute.descrizione, "
        Sql = Sql + vbCrLf + " M.idValuta, "
        Sql = Sql + vbCrLf + " CASE WHEN"
        Sql = Sql + vbCrLf + " SUM(M.ImportoDepositi - M.ImportoPrelievi)  "
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " CAST(SUM(M.ImportoDepositi - M.ImportoPrelievi)  AS decimal(18, 2))  "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " As BudgetRealizzato, "
        Sql = Sql + vbCrLf + " CASE WHEN"
        Sql = Sql + vbCrLf + " (SELECT  SUM(ImportoDepositi - ImportoPrelievi) AS Expr1"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  B"
        Sql = Sql + vbCrLf + "  WHERE      b.idprogetto =progetti.id and b.idValuta = M.idValuta   "
        ' VB gives + precedence over &, so Anno + 1 is computed before it is appended. Anno 2024
        ' writes year(...) <2025, which keeps every year up to and including 2024.
        Sql = Sql + vbCrLf + " AND (year(b.datatransazione) <" & Anno + 1 & ")"
        Sql = Sql + vbCrLf + " AND (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT     *"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  AS Y"
        Sql = Sql + vbCrLf + " WHERE      (Y.numerotransazione = B.numerotransazione AND Y.idsede = B.idsede) "
        Sql = Sql + vbCrLf + " AND ("
        Sql = Sql + vbCrLf + " y.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + "  or  Y.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or Y.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + " ))) AND (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT    C.idconto"
        Sql = Sql + vbCrLf + " FROM          ContiForfait AS C"
        Sql = Sql + vbCrLf + " WHERE      c.idconto = b.idconto))"
        Sql = Sql + vbCrLf + " GROUP BY idprogetto) "
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " cast("
        Sql = Sql + vbCrLf + " (SELECT     SUM(ImportoDepositi - ImportoPrelievi) AS Expr1"
        Sql = Sql + vbCrLf + " FROM         PartitaDoppia  B"
        Sql = Sql + vbCrLf + " WHERE     b.idprogetto =progetti.id and b.idValuta = M.idValuta  "
        Sql = Sql + vbCrLf + " AND (year(b.datatransazione) <" & Anno + 1 & ")"
        Sql = Sql + vbCrLf + " AND (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT     *"
        Sql = Sql + vbCrLf + "   FROM          PartitaDoppia  AS Y"
        Sql = Sql + vbCrLf + "   WHERE      (Y.numerotransazione = B.numerotransazione AND Y.idsede = B.idsede) "
        Sql = Sql + vbCrLf + " AND ("
        Sql = Sql + vbCrLf + " y.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + "  or  Y.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or Y.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + " ))) AND (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT    C.idconto"
        Sql = Sql + vbCrLf + "   FROM          ContiForfait AS C"
        Sql = Sql + vbCrLf + "   WHERE      c.idconto = b.idconto))"
        Sql = Sql + vbCrLf + " GROUP BY idprogetto) "
        Sql = Sql + vbCrLf + "  AS decimal(18, 2)) "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " AS ImponibileForfait, "
        Sql = Sql + vbCrLf + " CASE WHEN"
        Sql = Sql + vbCrLf + " (SELECT     SUM(D.QuotaForfait) AS Percen"
        Sql = Sql + vbCrLf + " FROM          ContiForfait D INNER JOIN"
        Sql = Sql + vbCrLf + "                        conti ON D.IDconto = conti.IdConto"
        Sql = Sql + vbCrLf + " WHERE      Conti.idprogetto = progetti.id) "
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " cast("
        Sql = Sql + vbCrLf + " (SELECT     SUM(D.QuotaForfait) AS Percen"
        Sql = Sql + vbCrLf + "   FROM         ContiForfait D INNER JOIN"
        Sql = Sql + vbCrLf + "                         conti ON D.IDconto = conti.IdConto"
        Sql = Sql + vbCrLf + "   WHERE     Conti.idprogetto = progetti.id) "
        Sql = Sql + vbCrLf + "  AS decimal(18, 2)) "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " AS percForfait, "
        Sql = Sql + vbCrLf + " progetti.quotaong, "
        Sql = Sql + vbCrLf + " progetti.QuotaTerzi, "
        Sql = Sql + vbCrLf + " progetti.QuotaVal,"
        Sql = Sql + vbCrLf + " M.idprogetto,progetti.id,"
        Sql = Sql + vbCrLf + " CASE WHEN"
        Sql = Sql + vbCrLf + " (SELECT     BudgetEuro as Expr1"
        Sql = Sql + vbCrLf + " FROM         budgetriepilogo inner join progetti on progetti.id = budgetriepilogo.idprogetto"
        Sql = Sql + vbCrLf + " WHERE    progetti.idValutareport = M.idValuta and progetti.id = M.idprogetto )"
        Sql = Sql + vbCrLf + " IS NULL THEN 0 ELSE "
        Sql = Sql + vbCrLf + " cast("
        Sql = Sql + vbCrLf + " (SELECT     BudgetEuro as Expr1"
        Sql = Sql + vbCrLf + " FROM         budgetriepilogo inner join progetti on progetti.id = budgetriepilogo.idprogetto"
        Sql = Sql + vbCrLf + " WHERE    progetti.idValutareport = M.idValuta and progetti.id = M.idprogetto )"
        Sql = Sql + vbCrLf + "  AS decimal(18, 2)) "
        Sql = Sql + vbCrLf + " END "
        Sql = Sql + vbCrLf + " AS Budget "

        ' This view has no BudgetValuta or Introiti columns. PagatoLoco takes its FROM/WHERE from
        ' StringaLocoTuttiTotaleValuta, the same fragment VEstrazioneSpesoEBudgetTotale uses.
        Sql = Sql + vbCrLf + ", cast ((select sum(vv.ImportoDepositi-"
        Sql = Sql + vbCrLf + " VV.Importoprelievi) as expr2 "
        Sql = Sql + StringaLocoTuttiTotaleValuta()
        Sql = Sql + vbCrLf + ")  AS decimal(18, 2)) as PagatoLoco"
        Sql = Sql + vbCrLf + " FROM  "
        Sql = Sql + vbCrLf + "    progetti"
        Sql = Sql + vbCrLf + "    left JOIN"
        Sql = Sql + vbCrLf + "    PartitaDoppia  M ON M.IdProgetto = progetti.ID"
        Sql = Sql + vbCrLf + "    left JOIN"
        Sql = Sql + vbCrLf + "    progettiarchivio ON progettiarchivio.IdProgetto = progetti.ID"
        Sql = Sql + vbCrLf + "    left JOIN"
        Sql = Sql + vbCrLf + "    valute ON valute.id = M.IDValuta"
        Sql = Sql + vbCrLf + " WHERE     "
        Sql = Sql + vbCrLf + " (NOT EXISTS"
        Sql = Sql + vbCrLf + " (SELECT     *"
        Sql = Sql + vbCrLf + " FROM          PartitaDoppia  AS Z"
        Sql = Sql + vbCrLf + " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Sql = Sql + vbCrLf + " Z.IdGruppo = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + "  or z.IdGruppo = " & Id_GruppoChiusuraP()
        Sql = Sql + vbCrLf + "  Or Z.IdGruppo = " & Id_GruppoChiusuraE()
        Sql = Sql + vbCrLf + " ))) "
        Sql = Sql + vbCrLf + " AND "
        Sql = Sql + vbCrLf + " (NOT (progetti.id = 101))"
        If Not IsNt(Anno) Then
            Sql = sql & vbCrLf + " and EXISTS (SELECT N.idprogetto FROM PartitaDoppia  as N WHERE YEAR(N.DataTransazione) = " & Anno & " and N.idprogetto =progetti.id and n.idValuta = M.idValuta )"
        End If

        If Not IsNt(Anno) Then
            ' This again uses Anno + 1, so movements of Anno and earlier years are summed into
            ' BudgetRealizzato.
            Sql = sql & vbCrLf + " and      (YEAR(M.DataTransazione) < " & Anno + 1 & ")"
        End If
        Sql = Sql + vbCrLf + " GROUP BY "
        Sql = Sql + vbCrLf + " progetti.TitoloBreve, "
        Sql = Sql + vbCrLf + " progetti.IdDateStart, "
        Sql = Sql + vbCrLf + " progetti.IdDateProroga, "
        Sql = Sql + vbCrLf + " progetti.IdDateEnd, "

        Sql = Sql + vbCrLf + " M.idprogetto,progetti.id,"
        Sql = Sql & vbCrLf & " progetti.QuotaOng , "
        Sql = Sql & vbCrLf & " progetti.QuotaTerzi, "
        Sql = Sql + vbCrLf + " valute.descrizione,"
        Sql = Sql + vbCrLf + " M.idValuta,"
        Sql = Sql & vbCrLf & " progetti.QuotaVal, "

        Sql = Sql + vbCrLf + " progettiarchivio.IdStato"
        EseguiSqlComm(sql)
        ' Exit Sub keeps normal flow out of the NonEsiste handler, since Resume Next is only valid
        ' while an error is being handled.
        Exit Sub
NonEsiste:
        Resume Next
    End Sub
    ''' <summary>
    ''' Returns a WHERE tail, starting with AND, that keeps rows P where elencosedi.idstato equals
    ''' CCStato. The transaction must also have a row matching StringaFinCashLoco, the
    ''' IdTerzi/IdTerzi1 accounts or, when C_Stato exceeds 1, a contact in state CCStato, and it
    ''' must not be an opening or closing transaction. The caller's query must alias PartitaDoppia
    ''' as P and join elencosedi.
    ''' </summary>
    Public Function StringaBilancioLoco(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef CCStato As Integer) As String
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        StringaBilancioLoco = ""
        StringaBilancioLoco = StringaBilancioLoco + " AND "
        StringaBilancioLoco = StringaBilancioLoco + "("
        StringaBilancioLoco = StringaBilancioLoco + " elencosedi.idstato=" & CCStato
        StringaBilancioLoco = StringaBilancioLoco + " )"
        StringaBilancioLoco = StringaBilancioLoco + "and "
        StringaBilancioLoco = StringaBilancioLoco + " ( "
        StringaBilancioLoco = StringaBilancioLoco + "EXISTS"
        StringaBilancioLoco = StringaBilancioLoco + " ("
        StringaBilancioLoco = StringaBilancioLoco + " SELECT  * FROM  PartitaDoppia  AS C "
        ' contatti is left-joined so that rows with no contact can still qualify through the cash
        ' or third-party account tests.
        StringaBilancioLoco = StringaBilancioLoco + " left JOIN contatti  ON C.IDcontatto = contatti.IDcontatto"
        StringaBilancioLoco = StringaBilancioLoco + " INNER JOIN gruppicoge ON gruppicoge.IDGruppo= C.idgruppo"
        StringaBilancioLoco = StringaBilancioLoco + " where "
        StringaBilancioLoco = StringaBilancioLoco + "("
        StringaBilancioLoco = StringaBilancioLoco + "("
        ' StringaFinCashLoco's text becomes the first alternative of the OR list. It must be a
        ' complete condition that is valid inside this subquery, where PartitaDoppia is aliased C.
        StringaBilancioLoco = StringaBilancioLoco + StringaFinCashLoco()
        StringaBilancioLoco = StringaBilancioLoco + " OR"
        StringaBilancioLoco = StringaBilancioLoco + " C.idconto = " & IdTerzi
        StringaBilancioLoco = StringaBilancioLoco + " OR"
        StringaBilancioLoco = StringaBilancioLoco + " C.idconto = " & IdTerzi1
        ' The gate uses the module field C_Stato, not the argument. Only the value compared inside
        ' comes from CCStato.
        If C_Stato > 1 Then
            StringaBilancioLoco = StringaBilancioLoco + " or"
            StringaBilancioLoco = StringaBilancioLoco + " (C.idcontatto >0 "
            StringaBilancioLoco = StringaBilancioLoco + " And"
            StringaBilancioLoco = StringaBilancioLoco + " contatti.IdStato =" & CCStato
            StringaBilancioLoco = StringaBilancioLoco + ")"
        End If
        StringaBilancioLoco = StringaBilancioLoco + ")"
        StringaBilancioLoco = StringaBilancioLoco + " )"
        StringaBilancioLoco = StringaBilancioLoco + " and  "
        StringaBilancioLoco = StringaBilancioLoco + " ("
        ' Correlating on both NumeroTransazione and IdSede treats that pair as the transaction
        ' key, matching the exclusion test below.
        StringaBilancioLoco = StringaBilancioLoco + "  P.NumeroTransazione = c.NumeroTransazione"
        StringaBilancioLoco = StringaBilancioLoco + " AND  P.IdSede = c.IdSede "
        StringaBilancioLoco = StringaBilancioLoco + ")"
        StringaBilancioLoco = StringaBilancioLoco + " ))"
        StringaBilancioLoco = StringaBilancioLoco + " and (NOT EXISTS"
        StringaBilancioLoco = StringaBilancioLoco + " (SELECT idconto FROM  PartitaDoppia  AS B  "
        StringaBilancioLoco = StringaBilancioLoco + "  WHERE"
        StringaBilancioLoco = StringaBilancioLoco + " B.NumeroTransazione = " & " P.NumeroTransazione"
        StringaBilancioLoco = StringaBilancioLoco + " and B.idsede = " & " P.idsede"
        StringaBilancioLoco = StringaBilancioLoco + " and ("
        StringaBilancioLoco = StringaBilancioLoco + " b.IdGruppo = " & Id_GruppoApertura()
        StringaBilancioLoco = StringaBilancioLoco + vbCrLf + " OR B.IdGruppo = " & Id_GruppoChiusuraP()
        StringaBilancioLoco = StringaBilancioLoco + vbCrLf + " OR B.IdGruppo = " & Id_GruppoChiusuraE()
        StringaBilancioLoco = StringaBilancioLoco + " )))  "
    End Function


    ''' <summary>
    ''' Recreates EstraiAperture as totals of the rows dated exactly DataInizio whose transaction
    ''' holds an Id_GruppoApertura row, limited to macro 2 and 3 groups. The totals are per account,
    ''' contact, currency, project, competence site, site and group. Mind the argument order:
    ''' DataFine comes before DataInizio.
    ''' </summary>
    Public Sub EstraiAperture(ByRef DataFine As Date, ByRef DataInizio As Date)
        On Error Resume Next
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        Sql = "drop view EstraiAperture"
        EseguiSqlComm(sql)

        Sql = " CREATE VIEW [EstraiAperture] AS ("
        Sql = Sql + vbCrLf + " SELECT "
        Sql = Sql + vbCrLf + " TOP 100 PERCENT "
        Sql = Sql + vbCrLf + "  P.IDConto, "
        Sql = Sql + vbCrLf + "  P.idgruppo, "
        Sql = Sql + vbCrLf + "  P.IDContatto, "
        Sql = Sql + vbCrLf + "  P.IdValuta, "
        Sql = Sql + vbCrLf + "  P.IdProgetto, "
        Sql = Sql + vbCrLf + "  P.IdSedeCompetenza,"
        ' importo nets the original-currency amounts and euro nets the euro amounts of each group.
        ' Deposits of 300 against withdrawals of 120 give importo 180.00.
        Sql = Sql + vbCrLf + " CAST(sum( P.ImportoDepositi -  P.ImportoPrelievi)  AS decimal(18, 2)) AS importo,"
        Sql = Sql + vbCrLf + " CAST(sum( P.EuroDepositi -  P.EuroPrelievi)  AS decimal(18, 2)) AS euro, "
        Sql = Sql + vbCrLf + "  P.IdSede, "
        Sql = Sql + vbCrLf + " gruppicoge.IdGruppi,"
        Sql = Sql + vbCrLf + " gruppicoge.Gruppi, "
        Sql = Sql + vbCrLf + " gruppicoge.Sottogruppi, "
        Sql = Sql + vbCrLf + " gruppicoge.Dettagli, "
        Sql = Sql + vbCrLf + " OrdineBilancio.Natura, "
        Sql = Sql + vbCrLf + " OrdineBilancio.Ordine,"
        Sql = Sql + vbCrLf + " gruppicoge.IDMacro AS IdMacro, "
        ' A view's columns need names of their own: the section's macro is not a second IDMacro.
        Sql = Sql + vbCrLf + " OrdineBilancio.IDMacro AS IdMacroOrdine, "
        Sql = Sql + vbCrLf + " gruppicoge.BudgetItem"
        Sql = Sql + vbCrLf + " FROM         "
        Sql = Sql + vbCrLf + " PartitaDoppia  AS P"
        Sql = Sql + vbCrLf + " INNER JOIN gruppicoge ON   P.Idgruppo = GruppiCoge.Idgruppo"
        Sql = Sql + vbCrLf + " INNER JOIN conti ON   P.Idconto = conti.Idconto"
        ' The left join keeps groups with no OrdineBilancio entry, which then carry NULL Natura,
        ' Ordine and IdMacroOrdine.
        Sql = Sql + vbCrLf + " left JOIN OrdineBilancio ON OrdineBilancio.IDMacroContiCoge = gruppicoge.IDMacro"
        Sql = Sql + vbCrLf + "   "
        Sql = Sql + vbCrLf + " "
        Sql = Sql + vbCrLf + " where "
        Sql = Sql + vbCrLf + " (  P.datatransazione"
        ' Equality with the date literal from StringaData keeps only rows dated exactly
        ' DataInizio.
        Sql = Sql & "= " & StringaData(DataInizio)
        Sql = Sql + vbCrLf + ") AND (NOT ( P.idconto = " & Id_GruppoApertura()
        Sql = Sql + vbCrLf + ")) AND EXISTS"
        ' A row qualifies only if its transaction (same NumeroTransazione and IdSede) also has a
        ' row in the Id_GruppoApertura group.
        Sql = Sql + vbCrLf + "(SELECT     idgruppo"
        Sql = Sql + vbCrLf + "  FROM          PartitaDoppia  B"
        Sql = Sql + vbCrLf + "     WHERE      (B.IdGruppo = " & Id_GruppoApertura() & ") AND (B.NumeroTransazione = P.NumeroTransazione) AND (B.IdSede = P.IdSede))"
        ' BETWEEN is inclusive, so groups whose GruppiCoge.IDMacro is 2 or 3 are kept.
        Sql = Sql + vbCrLf + "  AND (gruppicoge.IDMacro BETWEEN 2 AND 3)"
        Sql = Sql + vbCrLf + " group by    "
        Sql = Sql + vbCrLf + "  P.IDConto, "
        Sql = Sql + vbCrLf + "  P.idgruppo, "
        Sql = Sql + vbCrLf + "  P.IDContatto, "
        Sql = Sql + vbCrLf + "  P.IdValuta, "
        Sql = Sql + vbCrLf + "  P.IdProgetto, "
        Sql = Sql + vbCrLf + "  P.IdSedeCompetenza,"
        Sql = Sql + vbCrLf + "  P.IdSede, "
        Sql = Sql + vbCrLf + " gruppicoge.IdGruppi,"
        Sql = Sql + vbCrLf + " gruppicoge.Gruppi, "
        Sql = Sql + vbCrLf + " gruppicoge.Sottogruppi, "
        Sql = Sql + vbCrLf + " gruppicoge.Dettagli, "
        Sql = Sql + vbCrLf + " OrdineBilancio.Natura, "
        Sql = Sql + vbCrLf + " OrdineBilancio.Ordine,"
        Sql = Sql + vbCrLf + " gruppicoge.IDMacro, "
        Sql = Sql + vbCrLf + " OrdineBilancio.IDMacro, "
        Sql = Sql + vbCrLf + " gruppicoge.BudgetItem"
        Sql = Sql + vbCrLf + " )"

        EseguiSqlComm(sql)
    End Sub
    ''' <summary>
    ''' Writes a different definition under the same view name: one unsummed row per movement in the
    ''' DataInizio to DataFine range, carrying NumeroTransazione. Whichever of the three
    ''' EstraiAperture builders ran last decides the view's columns, so a report must be paired with
    ''' its matching builder.
    ''' </summary>
    Public Sub EstraiApertureBItems(ByRef DataFine As Date, ByRef DataInizio As Date)
        On Error Resume Next
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        Sql = "drop view EstraiAperture"
        EseguiSqlComm(sql)

        Sql = " CREATE VIEW [EstraiAperture] AS "
        Sql = Sql + vbCrLf + " SELECT TOP 100 PERCENT "
        Sql = Sql + vbCrLf + "  P.idconto, "
        Sql = Sql + vbCrLf + "  P.idcontatto, "
        Sql = Sql + vbCrLf + "  P.idValuta, "
        Sql = Sql + vbCrLf + "  P.IdProgetto, "
        Sql = Sql + vbCrLf + "  P.idsedecompetenza, "
        Sql = Sql + vbCrLf + "cast(( P.importoDepositi-"
        Sql = Sql + vbCrLf + "  P.importoprelievi)  AS decimal(18, 2)) as importo,"
        Sql = Sql + vbCrLf + "cast(( P.EuroDepositi-"
        Sql = Sql + vbCrLf + "  P.europrelievi)  AS decimal(18, 2)) as euro,"
        Sql = Sql + vbCrLf + "  P.NumeroTransazione, "
        Sql = Sql + vbCrLf + "  P.idsede "
        Sql = Sql + vbCrLf + " FROM "
        Sql = Sql + vbCrLf + " PartitaDoppia "
        Sql = Sql + vbCrLf + " INNER JOIN PartitaDoppia AS P "
        Sql = Sql + vbCrLf + " PartitaDoppia _1 ON  P.NumeroTransazione = PartitaDoppia _1.NumeroTransazione "
        Sql = Sql + vbCrLf + " AND  P.IdSede = PartitaDoppia _1.IdSede "
        Sql = Sql + vbCrLf + " LEFT OUTER JOIN contatti ON "
        Sql = Sql + vbCrLf + "   PartitaDoppia _1.idcontatto = contatti.idcontatto "
        Sql = Sql + vbCrLf + " where "
        ' BETWEEN includes both ends, so rows dated DataInizio and rows dated DataFine are both
        ' kept.
        Sql = Sql + vbCrLf + " (  P.datatransazione"
        Sql = Sql + vbCrLf + " Between "
        Sql = Sql & StringaData(DataInizio)
        Sql = Sql + vbCrLf + " and "
        Sql = Sql & StringaData(DataFine)
        Sql = Sql + vbCrLf + " And"
        Sql = Sql + vbCrLf + " (PartitaDoppia _1.idconto = "
        Sql = Sql & Id_GruppoApertura()
        Sql = Sql + vbCrLf + " )"
        Sql = Sql + vbCrLf + " And "
        Sql = Sql + vbCrLf + " (not  P.idconto = "
        Sql = Sql & Id_GruppoApertura()
        Sql = Sql + vbCrLf + " )"
        Sql = Sql + vbCrLf + " )"

        EseguiSqlComm(sql)
    End Sub
    ''' <summary>
    ''' Third definition of EstraiAperture: unsummed rows dated exactly DataInizio that are not in
    ''' the opening group, paired with a row of the same transaction that is in the opening group.
    ''' The match here uses idgruppo.
    ''' </summary>
    Public Sub EstraiApertureValuta(ByRef DataFine As Date, ByRef DataInizio As Date)
        On Error Resume Next
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        Sql = "drop view EstraiAperture"
        EseguiSqlComm(sql)

        Sql = " CREATE VIEW [EstraiAperture] AS "
        Sql = Sql + vbCrLf + " SELECT TOP 100 PERCENT "
        Sql = Sql + vbCrLf + " PartitaDoppia Valuta.idConto, "
        Sql = Sql + vbCrLf + " PartitaDoppia Valuta.idgruppo, "
        Sql = Sql + vbCrLf + " PartitaDoppia Valuta.idcontatto, "
        Sql = Sql + vbCrLf + " PartitaDoppia Valuta.idValuta, "
        Sql = Sql + vbCrLf + " PartitaDoppia Valuta.IdProgetto, "
        Sql = Sql + vbCrLf + " PartitaDoppia Valuta.idsedecompetenza, "
        Sql = Sql + vbCrLf + "cast((PartitaDoppia Valuta.importoDepositi-"
        Sql = Sql + vbCrLf + " PartitaDoppia Valuta.importoprelievi)  AS decimal(18, 2)) as importo,"
        Sql = Sql + vbCrLf + "cast((PartitaDoppia Valuta.EuroDepositi-"
        Sql = Sql + vbCrLf + " PartitaDoppia Valuta.europrelievi)  AS decimal(18, 2)) as euro,"
        Sql = Sql + vbCrLf + " PartitaDoppia Valuta.NumeroTransazione, "
        Sql = Sql + vbCrLf + " PartitaDoppia Valuta.idsede "
        Sql = Sql + vbCrLf + " FROM "
        Sql = Sql + vbCrLf + " PartitaDoppia Valuta"
        Sql = Sql + vbCrLf + " INNER JOIN PartitaDoppia Valuta "
        Sql = Sql + vbCrLf + " PartitaDoppia Valuta_1 ON PartitaDoppia Valuta.NumeroTransazione = PartitaDoppia Valuta_1.NumeroTransazione "
        Sql = Sql + vbCrLf + " AND PartitaDoppia Valuta.IdSede = PartitaDoppia Valuta_1.IdSede "
        Sql = Sql + vbCrLf + " LEFT OUTER JOIN contatti ON "
        Sql = Sql + vbCrLf + "   PartitaDoppia Valuta_1.idcontatto = contatti.idcontatto "
        Sql = Sql + vbCrLf + " where "
        Sql = Sql + vbCrLf + " ( PartitaDoppia Valuta.datatransazione"
        Sql = Sql + vbCrLf + " = "
        ' The date is written as year-month-day without zero padding, so 5 March 2024 becomes
        ' '2024-3-5', converted with style 102. An equality test against DATETIME matches only
        ' rows stored at that day's midnight.
        Sql = Sql + vbCrLf + " CONVERT(DATETIME, '" & Year(DataInizio) & "-" & Month(DataInizio) & "-" & DateAndTime.Day(DataInizio) & "', 102)"
        Sql = Sql + vbCrLf + " And"
        Sql = Sql + vbCrLf + " (PartitaDoppia Valuta_1.idgruppo = "
        Sql = Sql & Id_GruppoApertura()
        Sql = Sql + vbCrLf + " )"
        Sql = Sql + vbCrLf + " And "
        Sql = Sql + vbCrLf + " (not PartitaDoppia Valuta.idgruppo = "
        Sql = Sql & Id_GruppoApertura()
        Sql = Sql + vbCrLf + " )"
        Sql = Sql + vbCrLf + " )"

        EseguiSqlComm(sql)
    End Sub
    ''' <summary>
    ''' Recreates MastriFornitoriAcces, each contact's ledger between DataInizio and DataFine. When
    ''' DataBilancio precedes DataInizio, a carry-forward line per contact, project and currency is
    ''' added, summing from DataBilancio to the day before DataInizio. C_Progetto and the
    ''' MastroInizio to MastroFine name range narrow both parts, while C_TipoAnagrafe narrows only
    ''' the carry-forward part.
    ''' </summary>
    Public Sub CaricaFornitoriParziale(ByRef DataBilancio As Date, ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Progetto As Double, ByRef MastroInizio As String, ByRef MastroFine As String, Optional ByRef C_TipoAnagrafe As Double = 0)
        On Error Resume Next
        sql = "drop view MastriFornitoriAcces"
        EseguiSqlComm(sql)

        ' The CREATE VIEW header goes in first, and both SELECTs below are appended to it, joined
        ' by UNION when the carry-forward part is present.
        sql = " CREATE VIEW [MastriFornitoriAcces] AS "
        Dim DataUltima As Date
        ' DateSerial rolls day 0 back into the previous month, so DataInizio of 1 March 2024 gives
        ' DataUltima of 29 February 2024.
        DataUltima = DateSerial(Year(DataInizio), Month(DataInizio), DateAndTime.Day(DataInizio) - 1)

        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        If DataBilancio < DataInizio Then

            sql = Sql & vbCrLf & " SELECT "
            sql = sql & vbCrLf & " contatti.IdTipoAnagrafica,"
            sql = sql & vbCrLf & " contatti.NomeSocietà,"
            sql = sql + StringaData(DataInizio) + " As DataInizio,"
            sql = sql + StringaData(DataFine) + " As Datafine,"
            sql = sql & vbCrLf & "  P.IdProgetto, "
            sql = sql & vbCrLf & "  P.IDContatto, "
            sql = sql & vbCrLf & "  P.IdValuta,"
            ' The carry-forward row takes DataInizio as both DataTransazione and DataFattura, so
            ' it falls on the opening date of the period.
            sql = sql + StringaData(DataInizio) + " AS DataTransazione,"
            sql = sql + StringaData(DataInizio) + " As DataFattura, "
            sql = sql & vbCrLf & " '' as NumeroFatturaAcquisto, "
            sql = sql & vbCrLf & " 'Riporto dal periodo precedente' as Description,"
            sql = sql & vbCrLf & " ' ' as Ref_Nr,"
            sql = sql & vbCrLf & " cast(Sum( P.ImportoDepositi)  AS decimal(18, 2)) AS ImportoDepositi,"
            sql = sql & vbCrLf & " cast(Sum( P.ImportoPrelievi)  AS decimal(18, 2)) AS importoprelievi,"
            sql = sql & vbCrLf & " cast(Sum( P.EuroDepositi)  AS decimal(18, 2)) AS eurodepositi,"
            sql = sql & vbCrLf & " cast(Sum( P.EuroPrelievi)  AS decimal(18, 2)) AS EuroPrelievi,"
            ' NumeroTransazione, Totale and IdTransazione are fixed at 0 here. The UNION needs the
            ' same 19 columns, in the same order, as the detail SELECT, so any new column must go
            ' into both.
            sql = sql & vbCrLf & " 0 as NumeroTransazione,"
            sql = sql & vbCrLf & " 0 as Totale,"
            sql = sql & vbCrLf & " 0 As IdTransazione"
            sql = sql & vbCrLf & " From PartitaDoppia  AS P  INNER  join contatti on contatti.idcontatto =  P.idcontatto"
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " ( "
            sql = sql & vbCrLf & "  P.DataTransazione between "
            ' The range DataBilancio to DataUltima is inclusive and ends one day before the detail
            ' range starts, so no day is counted in both parts.
            sql = sql + StringaData(DataBilancio)
            sql = sql & vbCrLf & " And "
            sql = sql & StringaData(DataUltima)
            sql = sql & vbCrLf & " ) "

            ' This tipo filter applies only to the carry-forward SELECT; the detail SELECT uses
            ' the fixed list near the end instead.
            If Not IsNt(C_TipoAnagrafe) Then
                sql = sql & vbCrLf & " And "
                sql = Sql + vbCrLf + " (idtipoanagrafica= " & C_TipoAnagrafe & ")"

            End If
            If Not IsNt(C_Progetto) Then
                sql = sql & vbCrLf & " And "
                sql = sql & vbCrLf & " ( P.IdProgetto= " & C_Progetto & ")"
            End If
            If Not IsNt(MastroInizio) And Not IsNt(MastroFine) Then
                sql = sql & vbCrLf & " And "
                sql = sql + vbCrLf + " contatti.NomeSocietà between '"
                ' Single quotes in the bounds are doubled so a name containing an apostrophe stays
                ' inside the SQL string literal. BETWEEN includes both bounds and compares under
                ' the column's collation.
                sql = sql & Replace(MastroInizio, "'", "''") & "' And '"
                sql = sql & Replace(MastroFine, "'", "''") & "' "
            End If
            sql = sql + vbCrLf + " and (NOT EXISTS"
            sql = sql + vbCrLf + " (SELECT idconto FROM  PartitaDoppia  AS B  "
            sql = sql + vbCrLf + "  WHERE"
            sql = sql + vbCrLf + " (B.numerotransazione =  P.numerotransazione"
            sql = sql + vbCrLf + " and B.idsede =  P.idsede)"
            sql = sql + vbCrLf + " and ("
            sql = sql + vbCrLf + " b.IdGruppo = " & Id_GruppoApertura()
            sql = sql + vbCrLf + "  or b.IdGruppo = " & Id_GruppoChiusuraP()
            sql = sql + vbCrLf + "  OR b.IdGruppo = " & Id_GruppoChiusuraE()
            sql = sql + vbCrLf + "))) "

            ' Every non-aggregated column of the carry-forward SELECT has to appear in this GROUP
            ' BY.
            sql = sql & vbCrLf & " GROUP BY "
            sql = sql & vbCrLf & " contatti.IdTipoAnagrafica,"
            sql = sql & vbCrLf & " contatti.NomeSocietà,"
            sql = sql & vbCrLf & "  P.idprogetto, "
            sql = sql & vbCrLf & "  P.IdValuta,"
            sql = sql & vbCrLf & "  P.IdProgetto,"
            sql = sql & vbCrLf & "  P.IDContatto"

            ' UNION, unlike UNION ALL, returns identical rows only once.
            sql = sql & vbCrLf & " UNION "
        End If


        sql = Sql & vbCrLf & " SELECT "
        sql = sql & vbCrLf & " contatti.IdTipoAnagrafica,"
        sql = sql & vbCrLf & " contatti.NomeSocietà,"
        sql = sql + StringaData(DataInizio) + " As DataInizio,"
        sql = sql + StringaData(DataFine) + " As DataFine,"
        sql = sql & vbCrLf & "  P.IdProgetto, "
        sql = sql & vbCrLf & "  P.IDContatto, "
        sql = sql & vbCrLf & "  P.IdValuta,"
        sql = sql & vbCrLf & " DataTransazione,"
        sql = sql & vbCrLf & " DataFattura, "
        sql = sql & vbCrLf & " NumeroFatturaAcquisto, "
        sql = sql & vbCrLf & " Description,"
        sql = sql & vbCrLf & " Ref_Nr,"
        sql = sql & vbCrLf & "  P.ImportoDepositi,"
        sql = sql & vbCrLf & "  P.ImportoPrelievi,"
        sql = sql & vbCrLf & "  P.EuroDepositi,"
        sql = sql & vbCrLf & "  P.EuroPrelievi,"
        sql = sql & vbCrLf & "  P.NumeroTransazione "
        ' Totale is the contact's euro withdrawals on the same project over the whole period,
        ' leaving out opening and closing transactions. It repeats on each of that contact's
        ' detail rows.
        sql = sql & vbCrLf & ", (select sum (C.EuroPrelievi)"
        sql = sql & vbCrLf & "   from PartitaDoppia  as C "
        sql = sql & vbCrLf & "   where c.idcontatto =  P.idcontatto"
        sql = sql & vbCrLf & "   AND C.IdProgetto= P.IdProgetto "
        sql = sql & vbCrLf & "   AND C.DataTransazione Between " & StringaData(DataInizio)
        sql = sql & vbCrLf & "   And " & StringaData(DataFine)
        sql = sql + vbCrLf + " and (NOT EXISTS"
        sql = sql + vbCrLf + " (SELECT idconto FROM  PartitaDoppia  AS B  "
        sql = sql + vbCrLf + "  WHERE"
        ' This exclusion matches transactions by numerotransazione alone, while the outer
        ' exclusion also matches idsede.
        sql = sql + vbCrLf + " (B.numerotransazione = C.numerotransazione)"
        sql = sql + vbCrLf + " and ("
        sql = sql + vbCrLf + " b.IdGruppo = " & Id_GruppoApertura()
        sql = sql + vbCrLf + " OR b.IdGruppo = " & Id_GruppoChiusuraP()
        sql = sql + vbCrLf + " OR b.IdGruppo = " & Id_GruppoChiusuraE()
        sql = sql + vbCrLf + "))) "
        sql = sql + vbCrLf + "   )"
        sql = sql + vbCrLf + " AS Totale, "
        sql = sql + vbCrLf + "  P.IdTransazione"
        sql = sql & vbCrLf & " From PartitaDoppia  AS P  INNER  join contatti on contatti.idcontatto =  P.idcontatto"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " ( "
        sql = sql & vbCrLf & "  P.DataTransazione between "
        sql = sql + StringaData(DataInizio)
        sql = sql & vbCrLf & " And "
        sql = sql + StringaData(DataFine)
        sql = sql & vbCrLf & " ) "

        If Not IsNt(C_Progetto) Then
            sql = sql & vbCrLf & " And "
            sql = sql & vbCrLf & " ( P.IdProgetto= " & C_Progetto & ")"
        End If
        If Not IsNt(MastroInizio) And Not IsNt(MastroFine) Then
            sql = sql & vbCrLf & " And "
            sql = sql + vbCrLf + " contatti.NomeSocietà between '"
            sql = sql & Replace(MastroInizio, "'", "''") & "' And '"
            sql = sql & Replace(MastroFine, "'", "''") & "' "
        End If
        sql = sql + vbCrLf + " and (NOT EXISTS"
        sql = sql + vbCrLf + " (SELECT idconto FROM  PartitaDoppia  AS B  "
        sql = sql + vbCrLf + "  WHERE"
        sql = sql + vbCrLf + " (B.numerotransazione =  P.numerotransazione"
        sql = sql + vbCrLf + " and B.idsede =  P.idsede)"
        sql = sql + vbCrLf + " and ("
        sql = sql + vbCrLf + " b.IdGruppo = " & Id_GruppoApertura()
        sql = sql + vbCrLf + "  or B.IdGruppo = " & Id_GruppoChiusuraP()
        sql = sql + vbCrLf + " OR b.IdGruppo = " & Id_GruppoChiusuraE()
        sql = sql + vbCrLf + "))) "
        ' Only contacts with IdTipoAnagrafica 2, 3 or 8 appear in the detail rows; the
        ' carry-forward rows have no such limit.
        sql = sql + vbCrLf + " and (contatti.IdTipoAnagrafica=2 or contatti.IdTipoAnagrafica=3 or contatti.IdTipoAnagrafica=8)"

        ' From here errors go to TabellaNonpresente and resume at the next statement. Errors
        ' before this line were already skipped by Resume Next.
        On Error GoTo TabellaNonpresente     'In Caso che non si sia abilitato la contabilita di partite doppie
        EseguiSqlComm(sql)

        Exit Sub
TabellaNonpresente:
        Resume Next
    End Sub

    ''' <summary>
    ''' Recreates StampaRicevuta for one purchase, with one row per AcquistiPagamenti payment. A
    ''' purchase with no payment gives a single row with NULL payment columns.
    ''' </summary>
    Public Sub CreaStampa(ByRef NumeroAcquisto As Integer)
        On Error Resume Next
        sql = "drop view StampaRicevuta"
        EseguiSqlComm(sql)
        sql = " CREATE VIEW [StampaRicevuta] AS "
        sql = sql & vbCrLf & " SELECT "
        sql = sql & vbCrLf & " contatti.NomeSocietà, "
        sql = sql & vbCrLf & " contatti.Indirizzo, "
        sql = sql & vbCrLf & " contatti.CAP, "
        sql = sql & vbCrLf & " contatti.Città, "
        sql = sql & vbCrLf & " contatti.StatoOProvincia, "
        sql = sql & vbCrLf & " stati.DescStato,"
        sql = sql & vbCrLf & " contatti.TelefonoUfficio,"
        sql = sql & vbCrLf & " contatti.NumeroFax, "
        sql = sql & vbCrLf & " contatti.IndirizzoPostaElettronica, "
        sql = sql & vbCrLf & " progetti.TitoloBreve AS Progetto,"
        sql = sql & vbCrLf & " Acquisti.DataReport, "
        sql = sql & vbCrLf & " Acquisti.NumeroTransazione, "
        sql = sql & vbCrLf & " Acquisti.IdSede, "
        sql = sql & vbCrLf & " valute.Descrizione AS CurrencyAcq, "
        sql = sql & vbCrLf & " Acquisti.ImportoAcquisto,"
        sql = sql & vbCrLf & " Acquisti.Description, "
        sql = sql & vbCrLf & " Acquisti.Ref_Nr, "
        sql = sql & vbCrLf & " valute_1.Descrizione AS CurrencyPaym, "
        sql = sql & vbCrLf & " AcquistiPagamenti.ImportoPrelievi,"
        sql = sql & vbCrLf & " AcquistiPagamenti.EuroPrelievi, "
        sql = sql & vbCrLf & " AcquistiPagamenti.Description AS descrizione, "
        sql = sql & vbCrLf & " AcquistiPagamenti.Ref_Nr AS NumeroRif,"
        sql = sql & vbCrLf & " AcquistiPagamenti.DataReport AS DataRendiconto, "
        sql = sql & vbCrLf & " AcquistiPagamenti.Datapagamento AS Datapagamento, "
        sql = sql & vbCrLf & " AcquistiPagamenti.idconto , "
        sql = sql & vbCrLf & " AcquistiPagamenti.NumeroTransazione AS NumeroRegPagamento, AcquistiPagamenti.idsede AS IdSedePagamento"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " Acquisti left JOIN"
        sql = sql & vbCrLf & " AcquistiPagamenti ON Acquisti.IdAcquisto = AcquistiPagamenti.IdAcquisto"
        sql = sql & vbCrLf & " left JOIN"
        sql = sql & vbCrLf & " valute ON Acquisti.IdValuta = valute.Id "
        sql = sql & vbCrLf & " left JOIN valute valute_1 ON AcquistiPagamenti.idValuta = valute_1.Id "
        ' Because progetti and contatti are inner-joined, a purchase with no matching project or
        ' contact produces no rows at all.
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " progetti ON Acquisti.IdProgetto = progetti.ID "
        sql = sql & vbCrLf & " INNER JOIN contatti ON contatti.IdContatto = Acquisti.IDContatto"
        sql = sql & vbCrLf & " LEFT OUTER JOIN"
        sql = sql & vbCrLf & " stati ON stati.IdStato = contatti.IdStato"
        ' The purchase id is written into the view text, so the view stays fixed to that purchase
        ' until it is rebuilt.
        sql = sql & vbCrLf & " Where (Acquisti.IdAcquisto = " & NumeroAcquisto
        sql = sql & vbCrLf & " )"
        EseguiSqlComm(sql)

    End Sub

    ''' <summary>
    ''' Recreates StampaRicevutaBusta for one payslip, or for all payslips when IsNt flags
    ''' NumeroAcquisto. It calls CollegaTabelleLinked.RefreshLinks when the old view returned no
    ''' rows.
    ''' </summary>
    Public Sub CreaStampaBusta(ByRef NumeroAcquisto As Integer)
        On Error Resume Next
        NonEsiste = True
        Dim RS As New Recordset

        ' If Open fails, Resume Next moves on and NonEsiste stays True. Only when the view returns
        ' a row does NonEsiste become False.
        With RS
            .Open("stamparicevutabusta", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                NonEsiste = False
            End If
            .Close()
        End With

        sql = "drop view StampaRicevutaBusta"
        EseguiSqlComm(sql)

        sql = " CREATE VIEW [StampaRicevutaBusta] as "
        sql = sql & vbCrLf & " SELECT"
        sql = sql & vbCrLf & " contatti.NomeSocietà, "
        sql = sql & vbCrLf & " contatti.Indirizzo, "
        sql = sql & vbCrLf & " contatti.CAP, "
        sql = sql & vbCrLf & " contatti.Città, "
        sql = sql & vbCrLf & " contatti.StatoOProvincia, "
        sql = sql & vbCrLf & " stati.DescStato,"
        sql = sql & vbCrLf & " bustetesta.IdBusta, "
        sql = sql & vbCrLf & " progetti.TitoloBreve AS Progetto, "
        sql = sql & vbCrLf & " bustetesta.DataReport, "
        sql = sql & vbCrLf & " bustetesta.NumeroTransazione, "
        sql = sql & vbCrLf & " bustetesta.IdSede,"
        ' ImportoAcquisto adds IrpefLorda, InailDipendente, InpsDipendente, AddRegionale,
        ' AddComunale, NettoInBusta, Donazione and ArrPrecedente, then subtracts ArrAttuale. For
        ' example, 200+5+90+20+8+1500+0+0.40-0.60 = 1822.80. A NULL in any of these columns makes
        ' the whole sum NULL.
        sql = sql & vbCrLf & " (bustetesta.IrpefLorda+bustetesta.InailDipendente+bustetesta.InpsDipendente+bustetesta.AddRegionale+bustetesta.AddComunale   +bustetesta.NettoInBusta+bustetesta.Donazione+bustetesta.ArrPrecedente-bustetesta.ArrAttuale) as ImportoAcquisto, "
        ' IrpefNetta adds the same five deductions plus oneri0 through oneri4, with no net pay,
        ' donation or carry terms.
        sql = sql & vbCrLf & " (bustetesta.IrpefLorda+bustetesta.InailDipendente+bustetesta.InpsDipendente+bustetesta.AddRegionale+bustetesta.AddComunale+bustetesta.oneri0+bustetesta.oneri1+bustetesta.oneri2+bustetesta.oneri3+bustetesta.oneri4) AS IrpefNetta, "
        ' IrpefNetta1 nets ImportoDare minus ImportoAvere over this payslip's BustePagaIrpef rows,
        ' and is 0 when there are none.
        sql = sql & vbCrLf & " CASE WHEN (SELECT     SUM(ImportoDare - ImportoAvere) AS Expr1"
        sql = sql & vbCrLf & " From BustePagaIrpef"
        sql = sql & vbCrLf & " WHERE     (BustePagaIrpef.idbusta = bustetesta.idbusta)) IS NULL THEN 0 ELSE"
        sql = sql & vbCrLf & " (SELECT     SUM(ImportoDare - ImportoAvere) AS Expr1"
        sql = sql & vbCrLf & " From BustePagaIrpef"
        sql = sql & vbCrLf & " WHERE      (BustePagaIrpef.idbusta = bustetesta.idbusta)) END as IrpefNetta1,"
        sql = sql & vbCrLf & " bustetesta.NettoInBusta, "
        sql = sql & vbCrLf & " valute.Descrizione AS CurrencyAcq,"
        sql = sql & vbCrLf & " valute_1.Descrizione AS CurrencyPaym, "
        sql = sql & vbCrLf & " BusteTestaPagamento.ImportoPrelievi, "
        sql = sql & vbCrLf & " BusteTestaPagamento.EuroPrelievi,"
        sql = sql & vbCrLf & " BusteTestaPagamento.Description AS descrizione, "
        sql = sql & vbCrLf & " BusteTestaPagamento.Ref_Nr AS NumeroRif,"
        sql = sql & vbCrLf & " BusteTestaPagamento.DataReport AS DataRendiconto, "
        sql = sql & vbCrLf & " BusteTestaPagamento.Datapagamento AS Datapagamento, "
        sql = sql & vbCrLf & " BusteTestaPagamento.idconto , "
        sql = sql & vbCrLf & " BusteTestaPagamento.NumeroTransazione AS NumeroRegPagamento, BusteTestaPagamento.idsede AS IdSedePagamento"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " bustetesta left JOIN"
        sql = sql & vbCrLf & " BusteTestaPagamento ON bustetesta.IdBusta = BusteTestaPagamento.IdBusta"
        sql = sql & vbCrLf & " left JOIN"
        sql = sql & vbCrLf & " valute ON bustetesta.IdValuta = valute.Id "
        sql = sql & vbCrLf & " left JOIN valute valute_1 ON BusteTestaPagamento.idValuta = valute_1.Id "
        sql = sql & vbCrLf & " left JOIN"
        sql = sql & vbCrLf & " progetti ON bustetesta.IdProgetto = progetti.ID "
        ' Only contatti is inner-joined, so a payslip with no matching contact is dropped, while a
        ' missing project, currency or payment just leaves NULLs.
        sql = sql & vbCrLf & " INNER JOIN contatti ON contatti.IdContatto = bustetesta.IDContatto"
        sql = sql & vbCrLf & " LEFT OUTER JOIN"
        sql = sql & vbCrLf & " stati ON stati.IdStato = contatti.IdStato"

        ' The payslip id is written into the view text, so the view stays fixed to it until
        ' rebuilt.
        If Not IsNt(NumeroAcquisto) Then
            sql = sql & vbCrLf & " Where (bustetesta.Idbusta = " & NumeroAcquisto & " )"
        End If
        On Error GoTo no_linked_table
        EseguiSqlComm(sql)
        ' Links are refreshed only when the probe found no rows, which also covers the case where
        ' the view could not be opened.
        If NonEsiste = True Then
            CollegaTabelleLinked.RefreshLinks()
        End If
        Exit Sub
no_linked_table:
        Resume Next

    End Sub
    ''' <summary>
    ''' Recreates StampaRegistrazione over the table named in NomeTabella for every row with
    ''' idTransazione above NumeroAcquisto. It then recreates the per-machine work table StampaSal
    ''' on cn_temp.
    ''' </summary>
    Public Sub CreaStampaRegistrazionePd(ByRef NumeroAcquisto As Double, ByRef NomeTabella As String)

        On Error Resume Next
        ' This GoTo replaces the Resume Next just set, so errors from here jump to ChiudiAperture,
        ' which resumes at the following statement.
        On Error GoTo ChiudiAperture
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        ' With no starting id given, it uses the idtransazione of the first row the TOP 10 PERCENT
        ' query returns, or 0 on an empty table. NumeroAcquisto is ByRef, so the caller sees the
        ' chosen value.
        If IsNt(NumeroAcquisto) Then

            sql = "SELECT TOP 10 PERCENT * from PartitaDoppia "
            With rrcd0
                .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    NumeroAcquisto = .Fields("idtransazione").Value
                Else
                    NumeroAcquisto = 0
                End If
                .Close()
            End With
        End If
        sql = "drop view StampaRegistrazione"
        EseguiSqlComm(sql)

        sql = " CREATE VIEW [StampaRegistrazione] AS ("
        sql = sql & vbCrLf & " SELECT     "
        ' NomeTabella is pasted in as SQL text, so it must be a table name written exactly as SQL
        ' expects it.
        sql = sql & NomeTabella & ".NumeroTransazione, "
        sql = sql & NomeTabella & ".idsede as idSede, "
        sql = sql & NomeTabella & ".DataTransazione, "
        sql = sql & NomeTabella & ".DataReport, "
        sql = sql & NomeTabella & ".idprogetto, "
        sql = sql & NomeTabella & ".idGruppo, "
        sql = sql & NomeTabella & ".numerofatturaacquisto, "
        sql = sql & NomeTabella & ".datafattura, "
        sql = sql & NomeTabella & ".Description as description, "
        sql = sql & vbCrLf & " conti.ContoReport,"
        ' idcontattocp takes the nonzero contact of another row in the same transaction, always
        ' read from PartitaDoppia. The subquery must find at most one such row, because a scalar
        ' subquery that returns several fails when the view is read.
        sql = sql & vbCrLf & " (select idcontatto from PartitaDoppia  as B where B.numerotransazione= " & NomeTabella & ".numerotransazione"
        sql = sql & vbCrLf & " and B.idsede= " & NomeTabella & ".idsede"
        sql = sql & vbCrLf & " and not B.idtransazione= " & NomeTabella & ".idtransazione"
        sql = sql & vbCrLf & " and not B.idcontatto= 0)"
        sql = sql & vbCrLf & " as idcontattocp, "
        sql = sql & vbCrLf & " conti.Descrizione, "
        sql = sql & vbCrLf & " valute.Descrizione AS Valuta,"
        sql = sql & NomeTabella & ".ImportoDepositi - " & NomeTabella & ".ImportoPrelievi AS Amount,"
        sql = sql & NomeTabella & ".DareRendiconto - " & NomeTabella & ".AvereRendiconto AS AmountEuro, "
        sql = sql & vbCrLf & " progetti.TitoloBreve,"
        sql = sql & vbCrLf & " contatti.NomeSocietà AS Fornitore"

        sql = sql & vbCrLf & " From "
        sql = sql & NomeTabella & " INNER JOIN"
        sql = sql & vbCrLf & " conti ON " & NomeTabella & ".IDConto = conti.IdConto "
        sql = sql & vbCrLf & " left JOIN"
        sql = sql & vbCrLf & " valute ON " & NomeTabella & ".IdValuta = valute.Id "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " progetti ON " & NomeTabella & ".IdProgetto = progetti.ID "
        sql = sql & vbCrLf & " LEFT OUTER JOIN"
        sql = sql & vbCrLf & " contatti ON " & NomeTabella & ".IDContatto = contatti.IdContatto"
        sql = sql & vbCrLf & " Where ("

        ' The test is strictly greater: with NumeroAcquisto 500, rows from idTransazione 501
        ' upward are kept.
        sql = sql & NomeTabella & ".idTransazione > " & NumeroAcquisto

        sql = sql & vbCrLf & " )"
        sql = sql & vbCrLf & " )"
        EseguiSqlComm(sql)

        ' From here errors are skipped again, so a failed DROP of a StampaSal table that does not
        ' exist does not stop the CREATE.
        On Error Resume Next
        ApriTabT()

        ' The table name ends in NomePc, which gives each machine its own work table in the
        ' cn_temp database.
        sql = "drop TABLE [StampaSal" & NomePc & "] "
        cn_temp.Execute(sql)

        sql = "CREATE TABLE [StampaSal" & NomePc & "] ("
        ' IdNum is an identity column, so it numbers rows from 1 in insert order and inserts must
        ' leave it out.
        sql = sql & vbCrLf + " [IdNum] int NOT NULL identity(1,1),"
        sql = sql & vbCrLf + " [idProgetto] int  NULL ,"
        sql = sql & vbCrLf + " [DataAvvio] smalldatetime NULL,"
        sql = sql & vbCrLf + " [DataClose] smalldatetime NULL,"
        sql = sql & vbCrLf + " [DataInizio] smalldatetime NULL,"
        sql = sql & vbCrLf + " [DataFine] smalldatetime NULL,"
        sql = sql & vbCrLf + " [idValuta] int NULL,"
        sql = sql & vbCrLf + " [DataImport] smalldatetime NULL,"
        sql = sql & vbCrLf + " [Sent] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [Ricevuto] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [SentNotEntered] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [Speso] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [FornitoriLoco] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [AltriDebiti] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [ExpLoco] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [FornitoriItalia] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [FornitoriDebiti] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [SpesoItalia] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [SpesoLoco] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [SpesoLocoCash] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [SpesoLocoDeb] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [SpesoLocoOther] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [OngLocoCash] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [OngFornitoriLoco] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [ForLocoDaHQ] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [SaldoRicevuti] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [RimborsiAOng] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [RimborsiRicevuti] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [LoanRec] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [LoanSent] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [BankBalance] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [SafeBalance] decimal (18,2) not NULL default 0,"
        ' SQL Server converts a smalldatetime default of 0 to 1 January 1900, so an unset
        ' DataRendiconto reads as that date, not NULL.
        sql = sql & vbCrLf + " [DataRendiconto] smalldatetime not NULL default 0,"
        sql = sql & vbCrLf + " [UltimoReport] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [s_budgetapproved] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [S_contabilità] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [S_contabilitàEl] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [PQuotaOng] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [PQuotaPartners] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [PForfait] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [QuotaOng] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [QuotaPartners] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [QuotaOng1] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [QuotaPartners1] decimal (18,2) not NULL default 0,"
        sql = sql & vbCrLf + " [Forfait] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [Forfait1] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [Introiti] decimal (18,2) NOT NULL default 0,"
        sql = sql & vbCrLf + " [DebitiSad] Decimal(18,2) not null default 0"
        sql = sql & vbCrLf + " )"
        ' An error from the CREATE TABLE jumps to nontc, which resumes after it.
        On Error GoTo nontc
        cn_temp.Execute(sql)
        Exit Sub
nontc:
        Resume Next
' ChiudiAperture is reached only through the handler set at the start, and its Resume Next sends
' control back to the line after the failure.
ChiudiAperture:
        Resume Next
    End Sub
    ''' <summary>
    ''' Prints the registration given by N_transizione and Sede_Passaggio: it rebuilds
    ''' StampaRegistrazione for that one number, then opens the dbo_StampaRicevutaTabella report
    ''' from Percorso_db. It returns at once when IsNt flags either value.
    ''' </summary>
    Public Sub StampaCover()
        If IsNt(N_transizione) Then Exit Sub
        If IsNt(Sede_Passaggio) Then
            Exit Sub
        End If

        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        ' Start and end are both N_transizione, so the BETWEEN covers exactly that number. Sn
        ' False keeps every positive-deposit row.
        CreaStampaSerieRegistrazionePd(N_transizione, N_transizione, False, Sede_Passaggio, 0, NomeContabilità)

        AccessReport(Percorso_db, "dbo_StampaRicevutaTabella", 2)

    End Sub
    ''' <summary>
    ''' Recreates StampaRegistrazione with the positive-deposit PartitaDoppia rows in a range of
    ''' transaction numbers, optionally limited to one site and one project. Sn narrows it further
    ''' to macro 4 accounts and to macro 3 accounts whose idgruppi starts with B.
    ''' </summary>
    Public Sub CreaStampaSerieRegistrazionePd(ByRef numerotransazione As Double, ByRef NumeroFine As Double,
                                              ByRef Sn As Boolean, ByRef C_Sede As Double, ByRef C_Progetto As Double, ByRef NomeTabella As String)

        On Error Resume Next
        On Error GoTo ChiudiAperture
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        sql = "drop view StampaRegistrazione"
        EseguiSqlComm(sql)
        sql = " CREATE VIEW [StampaRegistrazione] AS ("
        sql = sql & vbCrLf & " SELECT     "
        sql = sql & vbCrLf & " partitadoppia.idTransazione "
        sql = sql & vbCrLf & ", partitadoppia.NumeroTransazione "
        sql = sql & vbCrLf & ", partitadoppia.idsede as idSede"
        sql = sql & vbCrLf & ", partitadoppia.DataTransazione"
        sql = sql & vbCrLf & ", partitadoppia.DataReport"
        sql = sql & vbCrLf & ", partitadoppia.idprogetto"
        sql = sql & vbCrLf & ", partitadoppia.Ref_nr"
        sql = sql & vbCrLf & ", partitadoppia.idGruppo"
        sql = sql & vbCrLf & ", partitadoppia.numerofatturaacquisto"
        sql = sql & vbCrLf & ", partitadoppia.datafattura"
        sql = sql & vbCrLf & ", partitadoppia.Description as description"
        sql = sql & vbCrLf & ", conti.ContoReport"
        sql = sql & vbCrLf & ", conti.Descrizione"
        sql = sql & vbCrLf & ", valute.Descrizione AS Valuta"
        sql = sql & vbCrLf & ", partitadoppia.ImportoDepositi - partitadoppia.ImportoPrelievi AS Amount"
        sql = sql & vbCrLf & ", partitadoppia.DareRendiconto - partitadoppia.AvereRendiconto AS AmountEuro"
        sql = sql & vbCrLf & ", progetti.TitoloBreve"
        sql = sql & vbCrLf & ", contatti.NomeSocietà AS Fornitore"
        sql = sql & vbCrLf & ", partitadoppia.IsoValuta "
        sql = sql & vbCrLf & " From "
        sql = sql & vbCrLf & "  Partitadoppia "
        sql = sql & vbCrLf & " INNER JOIN conti ON Partitadoppia.IDConto = conti.IdConto "
        sql = sql & vbCrLf & " left JOIN valute ON Partitadoppia.IdValuta = valute.Id "
        sql = sql & vbCrLf & " INNER JOIN progetti ON Partitadoppia.IdProgetto = progetti.ID "
        sql = sql & vbCrLf & " LEFT OUTER JOIN contatti ON Partitadoppia.IDContatto = contatti.IdContatto"

        ' One of the two number branches opens the WHERE clause, and every filter after it starts
        ' with AND, so a start number is needed for the text to parse.
        sql = sql & vbCrLf & " Where "
        If Not IsNt(numerotransazione) And IsNt(NumeroFine) Then
            ' With no end, the range runs upward from the start: numerotransazione 150 writes
            ' NumeroTransazione > 149, meaning 150 and above.
            sql = sql & vbCrLf & "(NumeroTransazione > " & numerotransazione - 1 & " )"
        ElseIf Not IsNt(numerotransazione) And Not (IsNt(NumeroFine)) Then
            ' BETWEEN includes both ends, so 150 to 160 covers eleven transaction numbers.
            sql = sql & vbCrLf & " (NumeroTransazione between " & numerotransazione & " and " & NumeroFine & " )"
        End If
        If Not IsNt(C_Sede) Then
            sql = sql & vbCrLf & " AND "
            sql = sql & vbCrLf & " (partitadoppia.idsede = " & C_Sede & " )"
        End If
        If Not IsNt(C_Progetto) Then
            sql = sql & vbCrLf & " AND "
            sql = sql & vbCrLf & " (IdProgetto = " & C_Progetto & " )"
        End If


        ' Both branches keep only rows with Importodepositi > 0. With Sn, the account must also be
        ' IdMacro 4, or IdMacro 3 with idgruppi beginning with B.
        If Sn Then
            sql = sql & vbCrLf & " AND (( Importodepositi >0)"
            sql = sql & vbCrLf & " and ((conti.IdMacro= 4) OR  ((conti.IdMacro = 3) AND (conti.idgruppi LIKE 'B%'))))"
        Else
            sql = sql & vbCrLf & " AND (  Importodepositi >0)"

        End If

        sql = sql & vbCrLf & " )"
        EseguiSqlComm(sql)

        Exit Sub
ChiudiAperture:
        Resume Next
    End Sub
    ''' <summary>
    ''' Builds the same view as CreaStampaSerieRegistrazionePd, with a third way to open the WHERE:
    ''' with no start number, it filters DataReport between DataInizio and DataFine.
    ''' </summary>
    Public Sub CreaStampaSerieRegistrazionePdData(ByRef numerotransazione As Double, ByRef NumeroFine As Double, ByRef Sn As Boolean, ByRef C_Sede As Double, ByRef C_Progetto As Double, ByRef C_Conto As Double, Optional DataInizio As String = "", Optional DataFine As String = "")

        On Error Resume Next
        On Error GoTo ChiudiAperture
        ' Here NomeContabilità is always reset, not only defaulted when IsNt flags it.
        NomeContabilità = "Partitadoppia"
        sql = "drop view StampaRegistrazione"
        EseguiSqlComm(sql)
        sql = " CREATE VIEW [StampaRegistrazione] AS ("
        sql = sql & vbCrLf & " SELECT     "
        sql = sql & vbCrLf & " partitadoppia.idTransazione "
        sql = sql & vbCrLf & ", partitadoppia.NumeroTransazione "
        sql = sql & vbCrLf & ", partitadoppia.idsede as idSede"
        sql = sql & vbCrLf & ", partitadoppia.DataTransazione"
        sql = sql & vbCrLf & ", partitadoppia.DataReport"
        sql = sql & vbCrLf & ", partitadoppia.idprogetto"
        sql = sql & vbCrLf & ", partitadoppia.Ref_nr"
        sql = sql & vbCrLf & ", partitadoppia.idGruppo"
        sql = sql & vbCrLf & ", partitadoppia.numerofatturaacquisto"
        sql = sql & vbCrLf & ", partitadoppia.datafattura"
        sql = sql & vbCrLf & ", partitadoppia.Description as description"
        sql = sql & vbCrLf & ", conti.ContoReport"
        sql = sql & vbCrLf & ", conti.Descrizione"
        sql = sql & vbCrLf & ", valute.Descrizione AS Valuta"
        sql = sql & vbCrLf & ", partitadoppia.ImportoDepositi - partitadoppia.ImportoPrelievi AS Amount"
        sql = sql & vbCrLf & ", partitadoppia.DareRendiconto - partitadoppia.AvereRendiconto AS AmountEuro"
        sql = sql & vbCrLf & ", progetti.TitoloBreve"
        sql = sql & vbCrLf & ", contatti.NomeSocietà AS Fornitore"
        sql = sql & vbCrLf & ", partitadoppia.IsoValuta "
        sql = sql & vbCrLf & " From "
        sql = sql & vbCrLf & "  Partitadoppia "
        sql = sql & vbCrLf & " INNER JOIN conti ON Partitadoppia.IDConto = conti.IdConto "
        sql = sql & vbCrLf & " left JOIN valute ON Partitadoppia.IdValuta = valute.Id "
        sql = sql & vbCrLf & " INNER JOIN progetti ON Partitadoppia.IdProgetto = progetti.ID "
        sql = sql & vbCrLf & " LEFT OUTER JOIN contatti ON Partitadoppia.IDContatto = contatti.IdContatto"

        sql = sql & vbCrLf & " Where "
        If Not IsNt(numerotransazione) And IsNt(NumeroFine) Then
            sql = sql & vbCrLf & "(NumeroTransazione > " & numerotransazione - 1 & " )"
        ElseIf Not IsNt(numerotransazione) And Not (IsNt(NumeroFine)) Then
            sql = sql & vbCrLf & " (NumeroTransazione between " & numerotransazione & " and " & NumeroFine & " )"
        ElseIf IsNt(numerotransazione) And Not IsNt(DataInizio) Then
            ' The dates arrive as strings that CDate parses under the current culture, so
            ' '03/04/2024' means 3 April or 4 March depending on system settings. Both ends are
            ' inclusive.
            sql = sql & vbCrLf & " (DataReport between " & StringaData(CDate(DataInizio)) & " and " & StringaData(CDate(DataFine)) & " )"
        End If
        If Not IsNt(C_Sede) Then
            sql = sql & vbCrLf & " AND "
            sql = sql & vbCrLf & " (partitadoppia.idsede = " & C_Sede & " )"
        End If
        If Not IsNt(C_Progetto) Then
            sql = sql & vbCrLf & " AND "
            sql = sql & vbCrLf & " (IdProgetto = " & C_Progetto & " )"
        End If


        If Sn Then
            sql = sql & vbCrLf & " AND (( Importodepositi >0)"
            sql = sql & vbCrLf & " and ((conti.IdMacro= 4) OR  ((conti.IdMacro = 3) AND (conti.idgruppi LIKE 'B%'))))"
        Else
            sql = sql & vbCrLf & " AND (  Importodepositi >0)"

        End If

        sql = sql & vbCrLf & " ) "
        ' This runs directly on cn, not through EseguiSqlComm; a failure goes to ChiudiAperture
        ' and execution resumes.
        cn.Execute(sql)

        Exit Sub
ChiudiAperture:
        Resume Next
    End Sub
    ''' <summary>
    ''' Variant keyed on DataTransazione. It joins GruppiCoge instead of conti, shows BudgetItem and
    ''' Dettagli, and with Sn keeps only GruppiCoge macro 5 rows.
    ''' </summary>
    Public Sub CreaStampaSerieRegistrazionePdDataTransazione(ByRef numerotransazione As Double, ByRef NumeroFine As Double, ByRef Sn As Boolean, ByRef C_Sede As Double, ByRef C_Progetto As Double, ByRef C_Conto As Double, Optional DataInizio As String = "", Optional DataFine As String = "")

        On Error Resume Next
        On Error GoTo ChiudiAperture
        NomeContabilità = "Partitadoppia"
        sql = "drop view StampaRegistrazione"
        EseguiSqlComm(sql)
        sql = " CREATE VIEW [StampaRegistrazione] AS ("
        sql = sql & vbCrLf & " SELECT     "
        sql = sql & vbCrLf & " partitadoppia.idTransazione "
        sql = sql & vbCrLf & ", partitadoppia.NumeroTransazione "
        sql = sql & vbCrLf & ", partitadoppia.idsede as idSede"
        sql = sql & vbCrLf & ", partitadoppia.DataTransazione"
        sql = sql & vbCrLf & ", partitadoppia.idprogetto"
        sql = sql & vbCrLf & ", partitadoppia.Ref_nr"
        sql = sql & vbCrLf & ", partitadoppia.idGruppo"
        sql = sql & vbCrLf & ", partitadoppia.numerofatturaacquisto"
        sql = sql & vbCrLf & ", partitadoppia.datafattura"
        sql = sql & vbCrLf & ", partitadoppia.Description as description"
        sql = sql & vbCrLf & ", GruppiCoge.BudgetItem"
        sql = sql & vbCrLf & ", GruppiCoge.Dettagli"
        sql = sql & vbCrLf & ", valute.Descrizione AS Valuta"
        sql = sql & vbCrLf & ", partitadoppia.ImportoDepositi - partitadoppia.ImportoPrelievi AS Amount"
        ' Here AmountEuro is EuroDepositi minus EuroPrelievi, while the sibling builders use
        ' DareRendiconto minus AvereRendiconto. Reports on StampaRegistrazione therefore show
        ' figures that depend on which builder ran last.
        sql = sql & vbCrLf & ", partitadoppia.EuroDepositi - partitadoppia.EuroPrelievi AS AmountEuro"
        sql = sql & vbCrLf & ", progetti.TitoloBreve"
        sql = sql & vbCrLf & ", contatti.NomeSocietà AS Fornitore"
        sql = sql & vbCrLf & " From "
        sql = sql & vbCrLf & "  Partitadoppia "
        sql = sql & vbCrLf & " INNER JOIN GruppiCoge ON Partitadoppia.IDGruppo = GruppiCoge.idGruppo "
        sql = sql & vbCrLf & " left JOIN valute ON Partitadoppia.IdValuta = valute.Id "
        sql = sql & vbCrLf & " INNER JOIN progetti ON Partitadoppia.IdProgetto = progetti.ID "
        sql = sql & vbCrLf & " LEFT OUTER JOIN contatti ON Partitadoppia.IDContatto = contatti.IdContatto"

        sql = sql & vbCrLf & " Where "
        If Not IsNt(numerotransazione) And IsNt(NumeroFine) Then
            sql = sql & vbCrLf & "(NumeroTransazione > " & numerotransazione - 1 & " )"
        ElseIf Not IsNt(numerotransazione) And Not (IsNt(NumeroFine)) Then
            sql = sql & vbCrLf & " (NumeroTransazione between " & numerotransazione & " and " & NumeroFine & " )"
        ElseIf IsNt(numerotransazione) And Not IsNt(DataInizio) Then
            ' The date branch tests DataTransazione, where CreaStampaSerieRegistrazionePdData
            ' tests DataReport.
            sql = sql & vbCrLf & " (DataTransazione between " & StringaData(CDate(DataInizio)) & " and " & StringaData(CDate(DataFine)) & " )"
        End If
        If Not IsNt(C_Progetto) Then
            sql = sql & vbCrLf & " AND "
            sql = sql & vbCrLf & " (IdProgetto = " & C_Progetto & " )"
        End If


        ' With Sn, only rows whose GruppiCoge IdMacro is 5 are kept, on top of the
        ' positive-deposit rule.
        If Sn Then
            sql = sql & vbCrLf & " AND (( Importodepositi >0)"
            sql = sql & vbCrLf & " and (GruppiCoge.IdMacro= 5) )"
        Else
            sql = sql & vbCrLf & " AND (  Importodepositi >0)"

        End If

        sql = sql & vbCrLf & " ) "
        cn.Execute(sql)

        Exit Sub
ChiudiAperture:
        Resume Next
    End Sub
    ''' <summary>
    ''' Variant where the project filter always opens the WHERE clause, so every other condition is
    ''' optional: number range, DataReport range, site and account.
    ''' </summary>
    Public Sub CreaStampaSerieRegistrazionePdConto(ByRef DataInizio As Date, ByRef DataFine As Date, ByVal numerotransazione As Double, ByRef NumeroFine As Double, ByRef Sn As Boolean, ByRef C_Sede As Double, ByRef C_Progetto As Double, ByRef C_Conto As Double)

        On Error GoTo ChiudiAperture
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        sql = "drop view StampaRegistrazione"
        EseguiSqlComm(sql)
        sql = " CREATE VIEW [StampaRegistrazione] AS ("
        sql = sql & vbCrLf & " SELECT     "
        sql = sql & vbCrLf & " partitadoppia.idTransazione "
        sql = sql & vbCrLf & ", partitadoppia.NumeroTransazione "
        sql = sql & vbCrLf & ", partitadoppia.idsede as idSede"
        sql = sql & vbCrLf & ", partitadoppia.DataTransazione"
        sql = sql & vbCrLf & ", partitadoppia.DataReport"
        sql = sql & vbCrLf & ", partitadoppia.idprogetto"
        sql = sql & vbCrLf & ", partitadoppia.Ref_nr"
        sql = sql & vbCrLf & ", partitadoppia.idGruppo"
        sql = sql & vbCrLf & ", partitadoppia.numerofatturaacquisto"
        sql = sql & vbCrLf & ", partitadoppia.datafattura"
        sql = sql & vbCrLf & ", partitadoppia.Description as description"
        sql = sql & vbCrLf & ", conti.ContoReport"
        sql = sql & vbCrLf & ", conti.Descrizione"
        sql = sql & vbCrLf & ", valute.Descrizione AS Valuta"
        sql = sql & vbCrLf & ", (partitadoppia.ImportoDepositi - partitadoppia.ImportoPrelievi) AS Amount"
        sql = sql & vbCrLf & ", (partitadoppia.DareRendiconto - partitadoppia.AvereRendiconto) AS AmountEuro"
        sql = sql & vbCrLf & ", progetti.TitoloBreve"
        sql = sql & vbCrLf & ", contatti.NomeSocietà AS Fornitore"
        sql = sql & vbCrLf & ", partitadoppia.IsoValuta "
        sql = sql & vbCrLf & " From partitadoppia"
        sql = sql & vbCrLf & " INNER JOIN conti ON   partitadoppia.IDConto = conti.IdConto "
        sql = sql & vbCrLf & " left JOIN valute ON  partitadoppia.IdValuta = valute.Id "
        sql = sql & vbCrLf & " INNER JOIN  progetti ON  partitadoppia.IdProgetto = progetti.ID "
        sql = sql & vbCrLf & " LEFT OUTER JOIN  contatti ON  partitadoppia.IDContatto = contatti.IdContatto"
        sql = sql & vbCrLf & " Where "
        ' C_Progetto is written unconditionally, which keeps the following ANDs valid even when no
        ' other filter is set.
        sql = sql & vbCrLf & " partitadoppia.IdProgetto = " & C_Progetto
        If IsNt(NumeroFine) And Not IsNt(numerotransazione) Then
            sql = sql & vbCrLf & " AND "
            ' This comparison is strict, unlike the siblings' > start - 1: a start of 150 returns
            ' 151 and above here.
            sql = sql & vbCrLf & " partitadoppia.NumeroTransazione > " & numerotransazione
        ElseIf Not IsNt(NumeroFine) And Not (IsNt(numerotransazione)) Then
            sql = sql & vbCrLf & " AND "
            sql = sql & vbCrLf & " partitadoppia.NumeroTransazione between " & numerotransazione & " and " & NumeroFine
        End If
        ' The DataReport filter applies only when both dates are set, and BETWEEN includes both
        ' ends.
        If Not IsNt(DataInizio) And Not IsNt(DataFine) Then
            sql = sql & vbCrLf & " AND "
            sql = sql & vbCrLf & " partitadoppia.DataReport between  " & StringaData(DataInizio) & " and " & StringaData(DataFine)
        End If
        If Not IsNt(C_Sede) Then
            sql = sql & vbCrLf & " AND "
            sql = sql & vbCrLf & " partitadoppia.idsede = " & C_Sede
        End If
        ' When C_Conto is set, only that account's rows are kept.
        If Not IsNt(C_Conto) Then
            sql = sql & vbCrLf & " AND "
            sql = sql & vbCrLf & " partitadoppia.idconto = " & C_Conto
        End If

        If Sn Then
            sql = sql & vbCrLf & " AND (( Importodepositi >0)"
            sql = sql & vbCrLf & " and ((conti.IdMacro= 4) OR  ((conti.IdMacro = 3) AND (conti.idgruppi LIKE 'B%'))))"
        Else
            sql = sql & vbCrLf & " AND (Importodepositi >0)"
        End If

        sql = sql & vbCrLf & " )"
        EseguiSqlComm(sql)

        On Error Resume Next
        Exit Sub
' Unlike the sibling builders, this one shows any error reaching the handler in a message box
' before resuming at the next statement.
ChiudiAperture:
        MsgBox(Err.Description)

        Resume Next
    End Sub
    ''' <summary>
    ''' Returns the FROM/WHERE tail for PartitaDoppia rows P, joined to conti, with project id above
    ''' 101 and Loco = 1, outside opening and closing transactions.
    ''' </summary>
    Public Function StringaLocoEuro() As String

        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        Ssql = vbCrLf & " FROM "
        Ssql = Ssql & vbCrLf & " PartitaDoppia  as P"
        Ssql = Ssql & vbCrLf & " INNER JOIN Conti on conti.idconto=p.idconto"
        Ssql = Ssql & vbCrLf & " where "
        Ssql = Ssql + vbCrLf + " (P.idProgetto > 101) "
        Ssql = Ssql & vbCrLf & "   AND (NOT EXISTS"
        Ssql = Ssql & vbCrLf & "  (SELECT idconto FROM  PartitaDoppia  AS B  "
        Ssql = Ssql & vbCrLf & "   WHERE"
        Ssql = Ssql & vbCrLf & "  (B.numerotransazione = P.numerotransazione"
        Ssql = Ssql & vbCrLf & "  and B.idsede = P.idsede)"
        Ssql = Ssql & vbCrLf & "  and ("
        Ssql = Ssql + vbCrLf + "  b.idGruppo=" & Id_GruppoApertura()
        Ssql = Ssql + vbCrLf + "  or b.idGruppo=" & Id_GruppoChiusuraE()
        Ssql = Ssql + vbCrLf + "  or b.idGruppo=" & Id_GruppoChiusuraP()
        Ssql = Ssql & vbCrLf & " ))) "
        Ssql = Ssql & vbCrLf & " and (Loco = 1)"
        ' This closing parenthesis has no partner inside the fragment; it closes one that the
        ' caller must have written ahead of the spliced text.
        Ssql = Ssql & vbCrLf & " )"

        StringaLocoEuro = Ssql
    End Function
    ''' <summary>
    ''' Returns an extra OR branch for project 101: IdMacro 4 rows of the current year whose
    ''' transaction has a C.IV.%.2 account row, a macro 2–3 row with idsedeamm equal to
    ''' idsedecompetenza, or a contact in IdStato above 1 not of tipo 6. Because it starts with OR,
    ''' it must follow a condition that has P and conti in scope.
    ''' </summary>
    Public Function StringaLocoEuroONG() As String

        Ssql = vbCrLf & " OR "
        ' The vbCrLf & Ssql & text form still adds the new text at the end. It also puts a line
        ' break in front of everything built so far, which SQL ignores.
        Ssql = vbCrLf & Ssql & " ("
        ' Year(Today) is inlined when the string is built, so any view made from this text keeps
        ' that year until it is rebuilt.
        Ssql = vbCrLf & Ssql & " (P.idProgetto = 101) AND (Conti.IdMacro = 4) and (year(datatransazione) = " & Year(Today) & ")"
        Ssql = vbCrLf & Ssql & " and ("
        Ssql = vbCrLf & Ssql & " ( EXISTS ("
        Ssql = vbCrLf & Ssql & " SELECT  c.NumeroTransazione FROM  PartitaDoppia  AS C "
        Ssql = vbCrLf & Ssql & " INNER JOIN conti ON C.IDConto = conti.IdConto"
        Ssql = vbCrLf & Ssql & " where "
        Ssql = vbCrLf & Ssql & "("
        ' In LIKE, % matches any run of characters, so C.IV.1.2 matches and C.IV.1.1 does not.
        Ssql = vbCrLf & Ssql & " (IdGruppi like N'C.IV.%.2') "
        Ssql = vbCrLf & Ssql & " AND (P.NumeroTransazione = c.NumeroTransazione)"
        Ssql = vbCrLf & Ssql & " AND (P.IdSede = c.IdSede )"
        Ssql = vbCrLf & Ssql & ")"
        Ssql = vbCrLf & Ssql & " ))"
        Ssql = vbCrLf & Ssql & " OR "
        Ssql = vbCrLf & Ssql & " ( "
        Ssql = vbCrLf & Ssql & "EXISTS"
        Ssql = vbCrLf & Ssql & " ("
        Ssql = vbCrLf & Ssql & " SELECT  c.NumeroTransazione FROM  PartitaDoppia  AS C "
        Ssql = vbCrLf & Ssql & " INNER JOIN conti ON C.IDConto = conti.IdConto"
        Ssql = vbCrLf & Ssql & " where "
        Ssql = vbCrLf & Ssql & "("
        Ssql = vbCrLf & Ssql & "  (idsedeamm= idsedecompetenza)"
        Ssql = vbCrLf & Ssql & " AND (IdMacro between 2 and 3)"
        Ssql = vbCrLf & Ssql & " AND (P.NumeroTransazione = c.NumeroTransazione)"
        Ssql = vbCrLf & Ssql & " AND (P.IdSede = c.IdSede )"
        Ssql = vbCrLf & Ssql & ")"
        Ssql = vbCrLf & Ssql & " ))"
        Ssql = vbCrLf & Ssql & " OR "
        Ssql = vbCrLf & Ssql & " ( "
        Ssql = vbCrLf & Ssql & "EXISTS"
        Ssql = vbCrLf & Ssql & " ("
        Ssql = vbCrLf & Ssql & " SELECT  c.NumeroTransazione FROM  PartitaDoppia  AS C "
        ' The inner join plus idcontatto > 0 means only rows whose contact exists in contatti can
        ' satisfy this branch.
        Ssql = vbCrLf & Ssql & " INNER JOIN  contatti  ON C.IDcontatto = contatti.IDcontatto"
        Ssql = vbCrLf & Ssql & " where "
        Ssql = vbCrLf & Ssql & " (C.idcontatto >0 )"
        Ssql = vbCrLf & Ssql & " And"
        Ssql = vbCrLf & Ssql & " (contatti.IdStato >1)"
        Ssql = Ssql & vbCrLf & " AND NOT("
        Ssql = Ssql & vbCrLf & " idtipoanagrafica = 6  "
        Ssql = Ssql & vbCrLf & ")"
        Ssql = vbCrLf & Ssql & " AND (P.NumeroTransazione = c.NumeroTransazione)"
        Ssql = vbCrLf & Ssql & " AND (P.IdSede = c.IdSede )"
        Ssql = vbCrLf & Ssql & " ))"
        Ssql = vbCrLf & Ssql & " )"
        Ssql = vbCrLf & Ssql & " )"


        StringaLocoEuroONG = Ssql
    End Function

    ''' <summary>
    ''' Returns the FROM/WHERE tail for every PartitaDoppia row P whose transaction has a row with a
    ''' contact in IdStato above 1 and IdTipoAnagrafica other than 6. Its parentheses balance, so
    ''' the caller supplies only the SELECT part.
    ''' </summary>
    Public Function StringaFornitoriLocoEuro() As String
        '                                DA questa verifico i fornitori che hanno pagato loco
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        Ssql = vbCrLf & " FROM "
        Ssql = vbCrLf & Ssql & " PartitaDoppia  AS P"
        Ssql = vbCrLf & Ssql & " where "
        Ssql = vbCrLf & Ssql & " ( "
        Ssql = vbCrLf & Ssql & "EXISTS"
        Ssql = vbCrLf & Ssql & " ("
        Ssql = vbCrLf & Ssql & " SELECT  c.NumeroTransazione FROM  PartitaDoppia  AS C "
        Ssql = vbCrLf & Ssql & " INNER JOIN  contatti "
        Ssql = vbCrLf & Ssql & " ON C.IDcontatto = contatti.IDcontatto"
        Ssql = vbCrLf & Ssql & " where "
        Ssql = vbCrLf & Ssql & " (C.idcontatto >0 )"
        Ssql = vbCrLf & Ssql & " And"
        Ssql = vbCrLf & Ssql & " (contatti.IdStato >1)"
        Ssql = Ssql & vbCrLf & " AND NOT("
        Ssql = Ssql & vbCrLf & " idtipoanagrafica = 6  "
        Ssql = Ssql & vbCrLf & ")"
        Ssql = vbCrLf & Ssql & " AND ( P.NumeroTransazione = c.NumeroTransazione)"
        Ssql = vbCrLf & Ssql & " AND ( P.IdSede = c.IdSede )"
        Ssql = vbCrLf & Ssql & " ))"
        StringaFornitoriLocoEuro = Ssql
    End Function
    ''' <summary>
    ''' Returns the tail for rows P whose transaction has a macro 2–3 row with idsedeamm equal to
    ''' idsedecompetenza, but no macro 3 row on a C.IV.%.2 account and no row with idcontatto above
    ''' 1.
    ''' </summary>
    Public Function StringaAltriLocoEuro() As String

        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        Ssql = vbCrLf & " FROM "
        Ssql = vbCrLf & Ssql & " PartitaDoppia  AS P"
        Ssql = vbCrLf & Ssql & " where "
        Ssql = vbCrLf & Ssql & " ( EXISTS"
        Ssql = vbCrLf & Ssql & " ("
        Ssql = vbCrLf & Ssql & " SELECT  c.NumeroTransazione FROM  PartitaDoppia  AS C "
        Ssql = vbCrLf & Ssql & " INNER JOIN conti ON C.IDConto = conti.IdConto"
        Ssql = vbCrLf & Ssql & " where "
        Ssql = vbCrLf & Ssql & "("
        Ssql = vbCrLf & Ssql & "  (idsedeamm= idsedecompetenza)"
        Ssql = vbCrLf & Ssql & " AND (IdMacro between 2 and 3)"
        Ssql = vbCrLf & Ssql & " AND ( P.NumeroTransazione = c.NumeroTransazione)"
        Ssql = vbCrLf & Ssql & " AND ( P.IdSede = c.IdSede )"
        Ssql = vbCrLf & Ssql & ")"
        Ssql = vbCrLf & Ssql & " ))"
        Ssql = vbCrLf & Ssql & " and ( NOT EXISTS ("
        Ssql = vbCrLf & Ssql & " SELECT  c.NumeroTransazione FROM  PartitaDoppia  AS C "
        Ssql = vbCrLf & Ssql & " INNER JOIN conti ON C.IDConto = conti.IdConto"
        Ssql = vbCrLf & Ssql & " where "
        Ssql = vbCrLf & Ssql & "("
        Ssql = vbCrLf & Ssql & " (IdGruppi like N'C.IV.%.2') AND (IdMacro = 3)"
        Ssql = vbCrLf & Ssql & " AND ( P.NumeroTransazione = c.NumeroTransazione)"
        Ssql = vbCrLf & Ssql & " AND ( P.IdSede = c.IdSede )"
        Ssql = vbCrLf & Ssql & ")"
        Ssql = vbCrLf & Ssql & " ))"
        Ssql = vbCrLf & Ssql & "and "
        Ssql = vbCrLf & Ssql & " (  NOT EXISTS"
        Ssql = vbCrLf & Ssql & " ("
        Ssql = vbCrLf & Ssql & " SELECT  c.NumeroTransazione FROM  PartitaDoppia  AS C "
        Ssql = vbCrLf & Ssql & " where "
        ' This test uses idcontatto > 1, where the contact tests in the other builders use > 0.
        Ssql = vbCrLf & Ssql & " (C.idcontatto >1 )"
        Ssql = vbCrLf & Ssql & " AND ( P.NumeroTransazione = c.NumeroTransazione)"
        Ssql = vbCrLf & Ssql & " AND ( P.IdSede = c.IdSede )"
        Ssql = vbCrLf & Ssql & " ))"
        StringaAltriLocoEuro = Ssql
    End Function
    ''' <summary>
    ''' Returns the tail for rows P with a contact above 101 in IdStato above 1, whose transaction
    ''' also has a macro 3 row on a C.IV.%.2 account.
    ''' </summary>
    Public Function StringaPagatiLocoFornitoriEuro() As String
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        Ssql = " FROM "
        Ssql = Ssql & vbCrLf & " PartitaDoppia  AS P"
        Ssql = Ssql & vbCrLf & " inner join contatti on contatti.idcontatto =  P.idcontatto"
        Ssql = Ssql & vbCrLf & " where  P.idcontatto >0 and contatti.idstato > 1 and  P.idcontatto >101"
        Ssql = Ssql & vbCrLf & " and  (  EXISTS ("
        Ssql = Ssql & vbCrLf & "     SELECT  c.idconto FROM  PartitaDoppia  AS C "
        Ssql = Ssql & vbCrLf & "     INNER JOIN conti ON c.IDConto = conti.IdConto"
        Ssql = Ssql & vbCrLf & "     left JOIN contatti "
        Ssql = Ssql & vbCrLf & "     ON C.IDcontatto = contatti.IDcontatto"
        Ssql = Ssql & vbCrLf & "     where (((IdGruppi Like N'C.IV.%.2') AND (IdMacro = 3))  )"
        Ssql = Ssql & vbCrLf & "     and  "
        Ssql = Ssql & vbCrLf & "     ( P.NumeroTransazione = c.NumeroTransazione"
        Ssql = Ssql & vbCrLf & "     AND  P.IdSede = c.IdSede )"
        Ssql = Ssql & vbCrLf & "     ))"
        StringaPagatiLocoFornitoriEuro = Ssql
    End Function
    ''' <summary>
    ''' Returns the tail for rows P on projects above 101 whose contact has IdStato 1 and whose
    ''' transaction has a macro 3 C.IV.%.2 row. The IdStato = 1 test separates it from
    ''' StringaPagatiLocoFornitoriEuro, which takes IdStato above 1.
    ''' </summary>
    Public Function StringaLocoExpSalEuro() As String
        '   verifico se ci sono spese Loco pagati da voci di expatriate o Local Staff
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        Ssql = " FROM "
        Ssql = Ssql & vbCrLf & " PartitaDoppia  AS P"
        Ssql = Ssql & vbCrLf & " inner join contatti on contatti.idcontatto =  P.idcontatto"
        Ssql = Ssql & vbCrLf & " where "
        Ssql = Ssql & vbCrLf & "  ( P.idcontatto >0 and contatti.idstato = 1 and IdProgetto > 101)"
        Ssql = Ssql & vbCrLf & " and "
        Ssql = Ssql & vbCrLf & " ( "
        Ssql = Ssql & vbCrLf & " EXISTS"
        Ssql = Ssql & vbCrLf & " ("
        Ssql = Ssql & vbCrLf & " SELECT  c.idconto FROM  PartitaDoppia  AS C "
        Ssql = Ssql & vbCrLf & " INNER JOIN conti ON c.IDConto = conti.IdConto"
        Ssql = Ssql & vbCrLf & " left JOIN contatti "
        Ssql = Ssql & vbCrLf & " ON C.IDcontatto = contatti.IDcontatto"
        Ssql = Ssql & vbCrLf & " where "
        Ssql = Ssql & vbCrLf & " ((IdGruppi Like N'C.IV.%.2') AND (IdMacro = 3)) "
        Ssql = Ssql & vbCrLf & " and  "
        Ssql = Ssql & vbCrLf & " ("
        Ssql = Ssql & vbCrLf & "  P.NumeroTransazione = c.NumeroTransazione"
        Ssql = Ssql & vbCrLf & " AND  P.IdSede = c.IdSede "
        Ssql = Ssql & vbCrLf & ")"
        Ssql = Ssql & vbCrLf & " ))"

        StringaLocoExpSalEuro = Ssql
    End Function
    ''' <summary>
    ''' Returns the tail for rows P that are themselves macro 3 rows on a C.IV%.2 account. Their
    ''' transaction must have no contact above 1, no macro 1 or 4 row, no other macro 3 C.IV% row
    ''' and no account listed in tabellacontiutiliTransfershq.
    ''' </summary>
    Public Function StringaLocoAltriEuro() As String
        '   verifico se ci sono spese Loco pagati da voci di expatriate o Local Staff
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        Ssql = " FROM "
        ' This builder alone takes its outer table from NomeContabilità, so setting that to
        ' another name changes the outer table while the subqueries still read PartitaDoppia.
        Ssql = Ssql & vbCrLf & NomeContabilità & " AS P"
        Ssql = Ssql & vbCrLf & " INNER JOIN conti ON conti.IDConto =  P.IdConto"
        Ssql = Ssql & vbCrLf & " where "
        ' This pattern has no dot after IV, so C.IV.2 matches here but would not match C.IV.%.2,
        ' which needs at least C.IV..2.
        Ssql = Ssql & vbCrLf & " ((IdGruppi like N'C.IV%.2') AND (IdMacro = 3))"
        Ssql = Ssql & vbCrLf & " and not (EXISTS"
        Ssql = Ssql & vbCrLf & " ("
        Ssql = Ssql & vbCrLf & " SELECT  B.idcontatto FROM  PartitaDoppia  AS B "
        Ssql = Ssql & vbCrLf & " where "
        Ssql = Ssql & vbCrLf & " (IDcontatto > 1)"
        Ssql = Ssql & vbCrLf & " and  ("
        Ssql = Ssql & vbCrLf + vbCrLf & " P.NumeroTransazione = B.NumeroTransazione"
        Ssql = Ssql & vbCrLf & " AND  P.IdSede = B.IdSede) "
        Ssql = Ssql & vbCrLf & " ))"
        Ssql = Ssql & vbCrLf & " and not (EXISTS"
        Ssql = Ssql & vbCrLf & " ("
        Ssql = Ssql & vbCrLf & " SELECT  c.idconto FROM  PartitaDoppia  AS B "
        Ssql = Ssql & vbCrLf & " INNER JOIN conti C ON c.IDConto = B.IdConto"
        Ssql = Ssql & vbCrLf & " where "
        ' The idtransazione test lets P's own C.IV% row pass, so only a second such row in the
        ' transaction disqualifies it.
        Ssql = Ssql & vbCrLf & " (IdMacro  =1 or IdMacro = 4 or (IdMacro = 3 and idgruppi like 'C.IV%' and NOT idtransazione =  P.idtransazione))"
        Ssql = Ssql & vbCrLf & " and  ("
        Ssql = Ssql & vbCrLf + vbCrLf & " P.NumeroTransazione = B.NumeroTransazione"
        Ssql = Ssql & vbCrLf & " AND  P.IdSede = B.IdSede) "
        Ssql = Ssql & vbCrLf & " ))"
        Ssql = Ssql & vbCrLf & " and "
        Ssql = Ssql & vbCrLf & " ( NOT EXISTS("
        Ssql = Ssql & vbCrLf & " SELECT B.NumeroTransazione, B.idconto FROM  PartitaDoppia  AS B "
        Ssql = Ssql & vbCrLf & " "
        Ssql = Ssql & vbCrLf & " where "
        ' Any row of the transaction on an account listed in tabellacontiutiliTransfershq excludes
        ' P.
        Ssql = Ssql & vbCrLf & " EXISTS (select idconto from tabellacontiutiliTransfershq where idconto = b.idconto) "
        Ssql = Ssql & vbCrLf & " and   ("
        Ssql = Ssql & vbCrLf + vbCrLf & " P.NumeroTransazione = B.NumeroTransazione"
        Ssql = Ssql & vbCrLf & " AND  P.IdSede = B.IdSede) "
        Ssql = Ssql & vbCrLf & " ))"

        StringaLocoAltriEuro = Ssql
    End Function
    ''' <summary>
    ''' Returns the tail for every row P whose transaction has a macro 3 C.IV.%.2 row, with no
    ''' contact condition. It therefore includes the rows picked by both
    ''' StringaPagatiLocoFornitoriEuro and StringaLocoExpSalEuro.
    ''' </summary>
    Public Function StringaPagatoLocoSalEuro() As String
        '   verifico se ci sono spese Loco pagati da voci di expatriate o Local Staff
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        Ssql = " FROM "
        Ssql = Ssql & vbCrLf & " PartitaDoppia  AS P"
        Ssql = Ssql & vbCrLf & " where "
        Ssql = Ssql & vbCrLf & " ( "
        Ssql = Ssql & vbCrLf & "EXISTS"
        Ssql = Ssql & vbCrLf & " ("
        Ssql = Ssql & vbCrLf & " SELECT  c.NumeroTransazione FROM  PartitaDoppia  AS C "
        Ssql = Ssql & vbCrLf & " INNER JOIN conti ON c.IDConto = conti.IdConto"
        Ssql = Ssql & vbCrLf & " left JOIN contatti "
        Ssql = Ssql & vbCrLf & " ON C.IDcontatto = contatti.IDcontatto"
        Ssql = Ssql & vbCrLf & " where "
        Ssql = Ssql & vbCrLf & " ((IdGruppi like N'C.IV.%.2') AND (IdMacro = 3)) "
        Ssql = Ssql & vbCrLf & " and  "
        Ssql = Ssql & vbCrLf & " ("
        Ssql = Ssql & vbCrLf & "  P.NumeroTransazione = c.NumeroTransazione"
        Ssql = Ssql & vbCrLf & " AND  P.IdSede = c.IdSede "
        Ssql = Ssql & vbCrLf & ")"
        Ssql = Ssql & vbCrLf & " )"
        Ssql = Ssql & vbCrLf & " )"

        StringaPagatoLocoSalEuro = Ssql
    End Function

End Module
