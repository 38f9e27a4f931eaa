''' <summary>
''' Builds the working tables behind a balance-sheet print and a cash-flow sheet from the
''' double-entry lines in PartitaDoppia. CaricaValoriBilanci, or its cash variant, copies the chart
''' rows of the start year into StampaBilLocale and fills their current and prior-year balances
''' through a fixed chain of UPDATEs. The Dare and Avere procedures then move the rows of one area
''' and quadro into the D or A side of BilancioSezioniContra, as new rows or by pairing with rows
''' already there. CreaFlussiBilancio rebuilds a Flussi table named with NomePc, which StringaFlow
''' reads and ScriviFlussiBilancio writes to the sheet.
''' </summary>
Module ProcedureBilanciETS
    ''' <summary>
    ''' Appends one StampaBilLocale row per chart line of the start year, then fills Saldo for the
    ''' DataIni to DataFin period and SaldoPr for the same span one year earlier. Rows with IdQuadro
    ''' 3 or 5 are summed per account: IdConto for the current period, and for the prior year the
    ''' account reached through IdProgetto and IdContoPr. Every other row is summed per group
    ''' through IdGruppo. Check3 decides which transactions count. The steps run in a fixed order
    ''' because each lookup needs the column the step before it filled.
    ''' </summary>
    Public Sub CaricaValoriBilanci(IsoValuta As String, DataIni As String, DataFin As String,
                                   Vero As Boolean, Check3 As Boolean, Check7 As Boolean,
                                   C_Progetto As Double, AreaBil As Boolean)

        ' When IsNt(IsoValuta) holds, the currency stored on every new row becomes "Euro". The
        ' value is only written into the rows and takes no part in the sums.
        If IsNt(IsoValuta) Then IsoValuta = "Euro"
        ' From here any failing statement jumps to L0, which reports it and resumes at the
        ' statement after the one that failed. A failed UPDATE leaves its column as the previous
        ' step left it, and the later steps still run on that state.
        On Error GoTo L0

        Dim ultimogiorno As Date
        ' The prior-year window is the same day and month one year back. CDate parses the text
        ' with the current locale, and DateSerial rolls an impossible day forward, so a DataIni on
        ' day 29 of month 2 gives day 1 of month 3 a year earlier.
        Dim DataInizioPassato As Date = DateSerial(Year(CDate(DataIni)) - 1, Month(CDate(DataIni)), DateAndTime.Day(CDate(DataIni)))
        ' ultimogiorno closes the prior-year window. Both bounds pass through StringaData into a
        ' BETWEEN, just as the current bounds do, so both ends are included.
        ultimogiorno = DateSerial(Year(CDate(DataFin)) - 1, Month(CDate(DataFin)), DateAndTime.Day(CDate(DataFin)))

        Dim Sql As String = ""
        ' The header fields are written as text literals, with each single quote doubled so that a
        ' quote inside IsoValuta, DataIni or DataFin cannot end the literal early.
        Sql = "INSERT INTO StampaBilLocale ("
        Sql += vbCrLf & "IsoValuta  "
        Sql += vbCrLf & ", Inizio  "
        Sql += vbCrLf & ", Fine  "
        Sql += vbCrLf & ", Ordine   "
        Sql += vbCrLf & ", ID "

        Sql += vbCrLf & ",	IdModello "
        Sql += vbCrLf & ",	IdQuadro "
        Sql += vbCrLf & ",	IdGruppi "
        Sql += vbCrLf & ",	Mastro "
        Sql += vbCrLf & ",	Conto "
        Sql += vbCrLf & ",	Sottoconto "
        Sql += vbCrLf & ",	NomeConto "
        Sql += vbCrLf & ",	NomePdC "
        Sql += vbCrLf & ",	IdEcon "
        Sql += vbCrLf & ",	IDGruppo "
        Sql += vbCrLf & ",	IDConto "
        Sql += vbCrLf & ",	BudgetItem "
        Sql += vbCrLf & ",	Dettagli "
        Sql += vbCrLf & ",	IdAreaBil "
        Sql += vbCrLf & ",  Saldo "
        Sql += vbCrLf & ",  SaldoPr "
        Sql += vbCrLf & ")  "
        Sql += vbCrLf & " SELECT "

        Sql += vbCrLf & "'" & Replace(IsoValuta, "'", "''") & "' as IsoValuta "
        Sql += vbCrLf & ", '" & Replace(DataIni, "'", "''") & "' as Inizio "
        Sql += vbCrLf & ", '" & Replace(DataFin, "'", "''") & "' as Fine "
        Sql += vbCrLf & ", 0 as Ordine "

        Sql += vbCrLf & ",      Id"
        Sql += vbCrLf & ",      IdModello"
        Sql += vbCrLf & ",      IdQuadro"
        Sql += vbCrLf & ",      IdGruppi"
        Sql += vbCrLf & ",      Mastro"
        Sql += vbCrLf & ",      Conto"
        Sql += vbCrLf & ",      Sottoconto"
        Sql += vbCrLf & ",      NomeConto"
        Sql += vbCrLf & ",      NomePdC"
        Sql += vbCrLf & ",      IdEcon"
        Sql += vbCrLf & ",      IDGruppo"
        Sql += vbCrLf & ",      IDConto"
        Sql += vbCrLf & ",      BudgetItem"
        Sql += vbCrLf & ",      Dettagli"
        Sql += vbCrLf & ",      IdAreaBil"
        ' The two zeros fill Saldo and SaldoPr, so every new row starts at 0, and any row that no
        ' later pass reaches keeps that 0.
        Sql += vbCrLf & ",      0"
        Sql += vbCrLf & ",      0"

        Sql += vbCrLf & "  FROM EstraiBilancioTuttoANNO"
        ' Rows with Anno 0 are taken for every year, together with the rows of DataIni's year. A
        ' period that crosses a year end still takes only the chart of its starting year.
        Sql += vbCrLf & "      WHERE Anno = 0 or ANNO = " & Year(CDate(DataIni))
        Sql += vbCrLf & "      ORDER BY "
        Sql += vbCrLf & "      IdAreaBil"
        Sql += vbCrLf & "      , IdQuadro"
        Sql += vbCrLf & "      , IdGruppi"
        Sql += vbCrLf & "      , BudgetItem"
        cn.Execute(Sql)

        ' Ordine takes IdQuadro's value. This UPDATE and the other table-wide ones below touch
        ' every row in StampaBilLocale, not only the rows just inserted, so rows already in the
        ' table are recomputed with this call's dates as well.
        Sql = " UPDATE StampaBilLocale set ordine = IdQuadro"
        cn.Execute(Sql)

        ' Saldo per group is the SUM of EuroDepositi minus EuroPrelievi over the period. For
        ' example, a line with 100 and 0 and another with 0 and 30 give 70. When no line matches,
        ' the subquery yields NULL, which a later pass turns into 0.
        Sql = " UPDATE StampaBilLocale set Saldo = "
        Sql += vbCrLf & " (Select sum (EuroDepositi-Europrelievi)"
        Sql += vbCrLf & " FROM Partitadoppia P"
        Sql += vbCrLf & " WHere "
        Sql += vbCrLf & " idgruppo = StampaBilLocale.IdGruppo"
        Sql += vbCrLf & " AND DataTransazione BETWEEN " & StringaData(DataIni) & " AND " & StringaData(DataFin)
        ' With Check3, only transactions that also carry a line on the Id_GruppoApertura group are
        ' summed. Without it, any transaction with a line on Id_GruppoChiusuraP or
        ' Id_GruppoChiusuraE is left out whole. Lines belong to the same transaction only when
        ' both NumeroTransazione and idsede match, so the same number under two idsede values is
        ' kept apart.
        If Check3 = True Then
            Sql += vbCrLf & " and ( EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " and B.idsede = P.idsede"
            Sql += vbCrLf & " and ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoApertura
            Sql += vbCrLf & " )))  "
        Else
            Sql += vbCrLf & " and (NOT EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " and B.idsede = P.idsede"
            Sql += vbCrLf & " and ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP
            Sql += vbCrLf & " or  b.IdGruppo = " & Id_GruppoChiusuraE
            Sql += vbCrLf & " )))  "
        End If
        Sql += vbCrLf & ")"
        ' This pass leaves IdQuadro 3 and 5 untouched. The next pass fills those rows per account
        ' instead of per group.
        Sql += vbCrLf & " WHERE Not (IdQuadro = 3 Or IdQuadro=5)"

        cn.Execute(Sql)


        ' For IdQuadro 3 and 5 the sum runs over the lines of the row's own IdConto, with the same
        ' period and the same Check3 test as the group pass. A row whose IdConto is NULL matches
        ' no line and ends with Saldo NULL, which is later set to 0.
        Sql = " UPDATE StampaBilLocale set Saldo = "
        Sql += vbCrLf & " (Select sum (EuroDepositi-Europrelievi)"
        Sql += vbCrLf & " FROM Partitadoppia P"
        Sql += vbCrLf & " WHere "
        Sql += vbCrLf & " IdConto = StampaBilLocale.IdConto"
        Sql += vbCrLf & " And DataTransazione BETWEEN " & StringaData(DataIni) & " And " & StringaData(DataFin)
        On Error GoTo L0
        If Check3 = True Then
            Sql += vbCrLf & " And ( EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " And B.idsede = P.idsede"
            Sql += vbCrLf & " And ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoApertura
            Sql += vbCrLf & " )))  "
        Else
            Sql += vbCrLf & " And (Not EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " And B.idsede = P.idsede"
            Sql += vbCrLf & " And ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP
            Sql += vbCrLf & " Or"
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE
            Sql += vbCrLf & " )))  "
        End If
        Sql += vbCrLf & ")"
        Sql += vbCrLf & " WHERE  (IdQuadro = 3 Or IdQuadro=5)"
        cn.Execute(Sql)

        ' The prior-year total per group uses the same Check3 test over the shifted window. Rows
        ' with IdQuadro 3 and 5 get their prior-year total later through IdContoPr, once the
        ' matching prior-year account is known.
        Sql = " UPDATE StampaBilLocale set SaldoPR = "
        Sql += vbCrLf & " (Select sum (EuroDepositi-Europrelievi)"
        Sql += vbCrLf & " FROM Partitadoppia P"
        Sql += vbCrLf & " WHere "
        Sql += vbCrLf & " idgruppo = StampaBilLocale.IdGruppo"
        Sql += vbCrLf & " And DataTransazione BETWEEN " & StringaData(DataInizioPassato) & " And " & StringaData(ultimogiorno)
        If Check3 = True Then
            Sql += vbCrLf & " And ( EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " And B.idsede = P.idsede"
            Sql += vbCrLf & " And ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoApertura
            Sql += vbCrLf & " )))  "
        Else
            Sql += vbCrLf & " And (Not EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " And B.idsede = P.idsede"
            Sql += vbCrLf & " And ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP
            Sql += vbCrLf & " Or"
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE
            Sql += vbCrLf & " )))  "
        End If
        Sql += vbCrLf & ")"

        Sql += vbCrLf & " WHERE Not (IdQuadro = 3 Or IdQuadro=5)"
        ' The statement text goes to SalvaInTxtComando before it runs, and again if it fails.
        SalvaInTxtComando(Sql)
        cn.Execute(Sql)

        ' Turning a NULL IdConto into 0 means the project lookup and the later copies into
        ' BilancioSezioniContra deal with a number rather than NULL.
        Sql = " UPDATE StampaBilLocale set IdConto=0 where idConto Is null "
        cn.Execute(Sql)

        ' Each account row takes its project from Conti. The scalar subquery must find at most one
        ' Conti row per IdConto; more than one makes the statement fail into L0, and IDProgetto
        ' stays NULL until the next pass sets it to 0.
        Sql = " UPDATE StampaBilLocale set IDProgetto = "
        Sql += vbCrLf & " (Select IDProgetto FROM Conti"
        Sql += vbCrLf & " WHere "
        Sql += vbCrLf & " IdConto = StampaBilLocale.IdConto"
        Sql += vbCrLf & ")"
        ' Only rows with IdQuadro 3 and 5 are given a project, because only those rows are later
        ' summed per account.
        Sql += vbCrLf & " WHERE (IdQuadro = 3 Or IdQuadro=5)"
        cn.Execute(Sql)

        ' Rows whose account has no project, or no Conti row at all, end with IdProgetto 0. The
        ' prior-year lookup below skips them, and the Dare and Avere copies carry this 0 into
        ' IDProgettoD and IDProgettoA.
        Sql = " UPDATE StampaBilLocale set IdProgetto=0 where idprogetto Is null "
        cn.Execute(Sql)


        ' The prior-year account is the Conti row with the same IdGruppo and IDProgetto whose Anno
        ' is the start year minus one. For example, a period starting in year Y looks for Anno
        ' Y-1. If two accounts match, the statement fails into L0.
        Sql = " UPDATE StampaBilLocale set IDContoPr = "
        Sql += vbCrLf & " (Select IdConto FROM Conti"
        Sql += vbCrLf & " WHere "
        Sql += vbCrLf & " IdGruppo = StampaBilLocale.IdGruppo"
        Sql += vbCrLf & " And IDProgetto = StampaBilLocale.IDProgetto"
        Sql += vbCrLf & " And Anno = " & Year(DataInizioPassato)
        Sql += vbCrLf & ")"
        ' Rows with IdProgetto 0 are not looked up, so they keep IdContoPr NULL until the next
        ' pass sets it to 0.
        Sql += vbCrLf & " WHERE (IdQuadro = 3 Or IdQuadro=5) And (Not  IdProgetto =0)"
        cn.Execute(Sql)

        ' Unmatched rows get IdContoPr 0. This is the value the later copies carry into IDContoPrD
        ' and IDContoPrA.
        Sql = " UPDATE StampaBilLocale set IdContoPr=0 where idContoPr Is null "
        cn.Execute(Sql)

        ' The prior-year total for IdQuadro 3 and 5 is taken from the lines of IdContoPr, not from
        ' the row's own account. It uses the same Check3 test over the prior-year window.
        Sql = " UPDATE StampaBilLocale set SaldoPr = "
        Sql += vbCrLf & " (Select sum (EuroDepositi-Europrelievi)"
        Sql += vbCrLf & " FROM Partitadoppia P"
        Sql += vbCrLf & " WHere "
        Sql += vbCrLf & " IdConto = StampaBilLocale.IdContoPr"
        Sql += vbCrLf & " And DataTransazione BETWEEN " & StringaData(DataInizioPassato) & " And " & StringaData(ultimogiorno)
        If Check3 = True Then
            Sql += vbCrLf & " And ( EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " And B.idsede = P.idsede"
            Sql += vbCrLf & " And ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoApertura
            Sql += vbCrLf & " )))  "
        Else
            Sql += vbCrLf & " And (Not EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " And B.idsede = P.idsede"
            Sql += vbCrLf & " And ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP
            Sql += vbCrLf & " Or"
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE
            Sql += vbCrLf & " )))  "
        End If
        Sql += vbCrLf & ")"
        ' Rows with no prior-year account are skipped, so their SaldoPr stays at the 0 written by
        ' the INSERT.
        Sql += vbCrLf & " WHERE  (IdQuadro = 3 Or IdQuadro=5) And Not (IdContoPr =0)"
        cn.Execute(Sql)

        ' Every subquery above returns NULL when no line matches; these four passes turn such
        ' NULLs into 0. SaldoCurr and SaldoCurrPr are not in the INSERT list, so this is the only
        ' place this procedure writes them.
        Sql = " UPDATE StampaBilLocale set Saldo = 0 where  Saldo Is NULL "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set SaldoPr = 0 where  SaldoPr Is NULL "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set SaldoCurr = 0 where  SaldoCurr Is NULL "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set SaldoCurrPr = 0 where  SaldoCurrPr  Is NULL "
        cn.Execute(Sql)

        ' IdGruppiR starts as a copy of IdGruppi. The passes below rewrite only the codes they
        ' list for quadro 1, 2 and 3, and any other code keeps its copy.
        Sql = " UPDATE StampaBilLocale set IdGruppiR = IdGruppi "
        cn.Execute(Sql)

        ' Quadro 1
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.01.a' where idgruppi = 'C.II.1.a' and idQuadro = 1")
        ' Single-digit parts are padded to two digits so that text order follows number order:
        ' 'C.II.02.a' sorts before any code starting 'C.II.1', which 'C.II.2.a' would not. The
        ' quadro 1 and 2 targets begin with a space and the quadro 3 targets do not; that space is
        ' part of the stored value and of any sort on it. Each statement matches IdGruppi and
        ' idQuadro exactly.
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.01.a' where idgruppi = 'C.II.1.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.01.b' where idgruppi = 'C.II.1.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.01.b' where idgruppi = 'C.II.1.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.02.a' where idgruppi = 'C.II.2.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.02.b' where idgruppi = 'C.II.2.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.03.a' where idgruppi = 'C.II.3.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.03.b' where idgruppi = 'C.II.3.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.04.a' where idgruppi = 'C.II.4.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.04.b' where idgruppi = 'C.II.4.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.05.a' where idgruppi = 'C.II.5.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.05.b' where idgruppi = 'C.II.5.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.06.a' where idgruppi = 'C.II.6.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.06.b' where idgruppi = 'C.II.6.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.07.a' where idgruppi = 'C.II.7.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.07.b' where idgruppi = 'C.II.7.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.08.a' where idgruppi = 'C.II.8.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.08.b' where idgruppi = 'C.II.8.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.09.a' where idgruppi = 'C.II.9.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.09.b' where idgruppi = 'C.II.9.b' and idQuadro = 1")

        ' Quadro 2
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.01.a' where idgruppi = 'D.1.a' and idQuadro = 2")
        ' Quadro 2 follows the same pattern. The D.8 codes pad only their first number and keep
        ' the middle part, so 'D.8.2.b' becomes ' D.08.2.b'.
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.01.b' where idgruppi = 'D.1.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.02.a' where idgruppi = 'D.2.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.02.b' where idgruppi = 'D.2.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.03.a' where idgruppi = 'D.3.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.03.b' where idgruppi = 'D.3.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.04.a' where idgruppi = 'D.4.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.04.b' where idgruppi = 'D.4.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.05' where idgruppi = 'D.5' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.06.a' where idgruppi = 'D.6.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.06.b' where idgruppi = 'D.6.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.07.a' where idgruppi = 'D.7.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.07.a' where idgruppi = 'D.7.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.07.a' where idgruppi = 'D.7.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.07.a' where idgruppi = 'D.7.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.07.a' where idgruppi = 'D.7.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.07.b' where idgruppi = 'D.7.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.07.b' where idgruppi = 'D.7.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.08.1.a' where idgruppi = 'D.8.1.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.08.1.b' where idgruppi = 'D.8.1.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.08.2.a' where idgruppi = 'D.8.2.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.08.2.b' where idgruppi = 'D.8.2.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.08.3.a' where idgruppi = 'D.8.3.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.08.3.b' where idgruppi = 'D.8.3.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.09.a' where idgruppi = 'D.9.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.09.b' where idgruppi = 'D.9.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.09.b' where idgruppi = 'D.9.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.09.b' where idgruppi = 'D.9.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.09.b' where idgruppi = 'D.9.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.09.b' where idgruppi = 'D.9.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.09.b' where idgruppi = 'D.9.b' and idQuadro = 2")

        '-----------------   Quadro 3   ------------------------
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.01' where idgruppi = 'A.1' and idQuadro = 3 "
        cn.Execute(Sql)
        ' Quadro 3 codes get the same two-digit padding but no leading space, for example 'A.2'
        ' becomes 'A.02'.
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.02' where idgruppi = 'A.2' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.03' where idgruppi = 'A.3' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.04' where idgruppi = 'A.4' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.05' where idgruppi = 'A.5' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.06' where idgruppi = 'A.6' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.07' where idgruppi = 'A.7' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.08' where idgruppi = 'A.8' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.09' where idgruppi = 'A.9' and idQuadro = 3 "
        cn.Execute(Sql)

        ' Normal exit; without it, control would fall through into the handler.
        Exit Sub
' The handler shows Err.Description, passes the current Sql text to SalvaInTxtComando and resumes
' after the failing line. A failure before Sql is reassigned, such as a CDate on unparsable text,
' reports whatever Sql held at that moment. In that case the skipped date keeps its default value
' for the steps that follow.
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(Sql)
        Resume Next

    End Sub


    ''' <summary>
    ''' Runs the same steps as CaricaValoriBilanci, in the same order and with the same outputs,
    ''' plus one more condition on each of the four balance sums. A transaction counts only if one
    ''' of its lines is on a group whose IdGruppi starts with 'C.IV'. Saldo and SaldoPr therefore
    ''' hold only the movements of transactions that went through such a group. The Check3 test is
    ''' unchanged.
    ''' </summary>
    Public Sub CaricaValoriBilanciCash(IsoValuta As String, DataIni As String, DataFin As String,
                                       Vero As Boolean, Check3 As Boolean, Check7 As Boolean,
                                       C_Progetto As Double, AreaBil As Boolean)
        ' The currency fallback and both prior-year bounds are worked out as in
        ' CaricaValoriBilanci.
        If IsNt(IsoValuta) Then IsoValuta = "Euro"
        On Error GoTo L0
        Dim ultimogiorno As Date
        Dim DataInizioPassato As Date = DateSerial(Year(CDate(DataIni)) - 1, Month(CDate(DataIni)), DateAndTime.Day(CDate(DataIni)))
        ultimogiorno = DateSerial(Year(CDate(DataFin)) - 1, Month(CDate(DataFin)), DateAndTime.Day(CDate(DataFin)))

        ' This INSERT is identical to the one in CaricaValoriBilanci: Anno 0 plus the start year,
        ' and Ordine, Saldo and SaldoPr all at 0.
        Dim Sql As String = "INSERT INTO StampaBilLocale ("
        Sql += vbCrLf & "IsoValuta  "
        Sql += vbCrLf & ", Inizio  "
        Sql += vbCrLf & ", Fine  "
        Sql += vbCrLf & ", Ordine   "
        Sql += vbCrLf & ", ID "

        Sql += vbCrLf & ",	IdModello "
        Sql += vbCrLf & ",	IdQuadro "
        Sql += vbCrLf & ",	IdGruppi "
        Sql += vbCrLf & ",	Mastro "
        Sql += vbCrLf & ",	Conto "
        Sql += vbCrLf & ",	Sottoconto "
        Sql += vbCrLf & ",	NomeConto "
        Sql += vbCrLf & ",	NomePdC "
        Sql += vbCrLf & ",	IdEcon "
        Sql += vbCrLf & ",	IDGruppo "
        Sql += vbCrLf & ",	IDConto "
        Sql += vbCrLf & ",	BudgetItem "
        Sql += vbCrLf & ",	Dettagli "
        Sql += vbCrLf & ",	IdAreaBil "
        Sql += vbCrLf & ",  Saldo "
        Sql += vbCrLf & ",  SaldoPr "
        Sql += vbCrLf & ")  "
        Sql += vbCrLf & " SELECT "

        Sql += vbCrLf & "'" & Replace(IsoValuta, "'", "''") & "' as IsoValuta "
        Sql += vbCrLf & ", '" & Replace(DataIni, "'", "''") & "' as Inizio "
        Sql += vbCrLf & ", '" & Replace(DataFin, "'", "''") & "' as Fine "
        Sql += vbCrLf & ", 0 as Ordine "

        Sql += vbCrLf & ",      Id"
        Sql += vbCrLf & ",      IdModello"
        Sql += vbCrLf & ",      IdQuadro"
        Sql += vbCrLf & ",      IdGruppi"
        Sql += vbCrLf & ",      Mastro"
        Sql += vbCrLf & ",      Conto"
        Sql += vbCrLf & ",      Sottoconto"
        Sql += vbCrLf & ",      NomeConto"
        Sql += vbCrLf & ",      NomePdC"
        Sql += vbCrLf & ",      IdEcon"
        Sql += vbCrLf & ",      IDGruppo"
        Sql += vbCrLf & ",      IDConto"
        Sql += vbCrLf & ",      BudgetItem"
        Sql += vbCrLf & ",      Dettagli"
        Sql += vbCrLf & ",      IdAreaBil"
        Sql += vbCrLf & ",      0"
        Sql += vbCrLf & ",      0"

        Sql += vbCrLf & "  FROM EstraiBilancioTuttoANNO"
        Sql += vbCrLf & "      WHERE Anno = 0 or ANNO = " & Year(CDate(DataIni))
        Sql += vbCrLf & "      ORDER BY "
        Sql += vbCrLf & "      IdAreaBil"
        Sql += vbCrLf & "      , IdQuadro"
        Sql += vbCrLf & "      , IdGruppi"
        Sql += vbCrLf & "      , BudgetItem"
        cn.Execute(Sql)


        Sql = " UPDATE StampaBilLocale set ordine = IdQuadro"
        cn.Execute(Sql)

        Sql = " UPDATE StampaBilLocale set Saldo = "
        Sql += vbCrLf & " (Select sum (EuroDepositi-Europrelievi)"
        Sql += vbCrLf & " FROM Partitadoppia P"
        Sql += vbCrLf & " WHere "
        Sql += vbCrLf & " idgruppo = StampaBilLocale.IdGruppo"
        Sql += vbCrLf & " AND DataTransazione BETWEEN " & StringaData(DataIni) & " AND " & StringaData(DataFin)
        If Check3 = True Then
            Sql += vbCrLf & " and ( EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " and B.idsede = P.idsede"
            Sql += vbCrLf & " and ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoApertura
            Sql += vbCrLf & " )))  "
        Else
            Sql += vbCrLf & " and (NOT EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " and B.idsede = P.idsede"
            Sql += vbCrLf & " and ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP
            Sql += vbCrLf & " or"
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE
            Sql += vbCrLf & " )))  "
        End If
        ' The C.IV test joins GruppiCoge to read the IdGruppi code of each line of the same
        ' transaction, matched on NumeroTransazione and idsede. LIKE 'C.IV%' also accepts deeper
        ' codes under C.IV. A row for a C.IV group counts its own lines, since such a transaction
        ' meets the test by itself.
        Sql += vbCrLf & " and ( EXISTS"
        Sql += vbCrLf & " (SELECT  numerotransazione "
        Sql += vbCrLf & "  FROM  PartitaDoppia AS B "
        Sql += vbCrLf & "  INNER JOIN GruppiCoge GC ON GC.IdGruppo = B.Idgruppo"
        Sql += vbCrLf & "  WHERE"
        Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
        Sql += vbCrLf & " And B.idsede = P.idsede"
        Sql += vbCrLf & " And ("
        Sql += vbCrLf & " GC.IdGruppi Like 'C.IV%')))  "
        Sql += vbCrLf & ")"
        Sql += vbCrLf & " WHERE Not (IdQuadro = 3 Or IdQuadro=5)"
        cn.Execute(Sql)


        Sql = " UPDATE StampaBilLocale set Saldo = "
        Sql += vbCrLf & " (Select sum (EuroDepositi-Europrelievi)"
        Sql += vbCrLf & " FROM Partitadoppia P"
        Sql += vbCrLf & " WHere "
        Sql += vbCrLf & " IdConto = StampaBilLocale.IdConto"
        Sql += vbCrLf & " And DataTransazione BETWEEN " & StringaData(DataIni) & " And " & StringaData(DataFin)
        On Error GoTo L0
        If Check3 = True Then
            Sql += vbCrLf & " And ( EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " And B.idsede = P.idsede"
            Sql += vbCrLf & " And ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoApertura
            Sql += vbCrLf & " )))  "
        Else
            Sql += vbCrLf & " And (Not EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " And B.idsede = P.idsede"
            Sql += vbCrLf & " And ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP
            Sql += vbCrLf & " Or"
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE
            Sql += vbCrLf & " )))  "
        End If
        ' The same C.IV condition applies to the per-account current balance of IdQuadro 3 and 5.
        Sql += vbCrLf & " and (EXISTS"
        Sql += vbCrLf & " (SELECT  numerotransazione "
        Sql += vbCrLf & "  FROM  PartitaDoppia AS B "
        Sql += vbCrLf & "  INNER JOIN GruppiCoge GC ON GC.IdGruppo = B.Idgruppo"
        Sql += vbCrLf & "  WHERE"
        Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
        Sql += vbCrLf & " And B.idsede = P.idsede"
        Sql += vbCrLf & " And ("
        Sql += vbCrLf & " GC.IdGruppi Like 'C.IV%')))  "
        Sql += vbCrLf & ")"
        Sql += vbCrLf & " WHERE  (IdQuadro = 3 Or IdQuadro=5)"
        cn.Execute(Sql)

        Sql = " UPDATE StampaBilLocale set SaldoPR = "
        Sql += vbCrLf & " (Select sum (EuroDepositi-Europrelievi)"
        Sql += vbCrLf & " FROM Partitadoppia P"
        Sql += vbCrLf & " WHere "
        Sql += vbCrLf & " idgruppo = StampaBilLocale.IdGruppo"
        Sql += vbCrLf & " And DataTransazione BETWEEN " & StringaData(DataInizioPassato) & " And " & StringaData(ultimogiorno)
        If Check3 = True Then
            Sql += vbCrLf & " And ( EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " And B.idsede = P.idsede"
            Sql += vbCrLf & " And ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoApertura
            Sql += vbCrLf & " )))  "
        Else
            Sql += vbCrLf & " And (Not EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " And B.idsede = P.idsede"
            Sql += vbCrLf & " And ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP
            Sql += vbCrLf & " Or"
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE
            Sql += vbCrLf & " )))  "
        End If
        ' The same C.IV condition applies to the prior-year group total.
        Sql += vbCrLf & " and (EXISTS"
        Sql += vbCrLf & " (SELECT  numerotransazione "
        Sql += vbCrLf & "  FROM  PartitaDoppia AS B "
        Sql += vbCrLf & "  INNER JOIN GruppiCoge GC ON GC.IdGruppo = B.Idgruppo"
        Sql += vbCrLf & "  WHERE"
        Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
        Sql += vbCrLf & " And B.idsede = P.idsede"
        Sql += vbCrLf & " And ("
        Sql += vbCrLf & " GC.IdGruppi Like 'C.IV%')))  "
        Sql += vbCrLf & ")"
        Sql += vbCrLf & " WHERE Not (IdQuadro = 3 Or IdQuadro=5)"
        cn.Execute(Sql)


        ' From here the steps mirror CaricaValoriBilanci, and their order is needed: IdContoPr
        ' needs IdProgetto, and IdProgetto needs a non-null IdConto.
        Sql = " UPDATE StampaBilLocale set IdConto=0 where idConto Is null "
        cn.Execute(Sql)

        Sql = " UPDATE StampaBilLocale set IDProgetto = "
        Sql += vbCrLf & " (Select IDProgetto FROM Conti"
        Sql += vbCrLf & " WHere "
        Sql += vbCrLf & " IdConto = StampaBilLocale.IdConto"
        Sql += vbCrLf & ")"
        Sql += vbCrLf & " WHERE (IdQuadro = 3 Or IdQuadro=5)"
        cn.Execute(Sql)

        Sql = " UPDATE StampaBilLocale set IdProgetto=0 where idprogetto Is null "
        cn.Execute(Sql)

        Sql = " UPDATE StampaBilLocale set IDContoPr = "
        Sql += vbCrLf & " (Select IdConto FROM Conti"
        Sql += vbCrLf & " WHere "
        Sql += vbCrLf & " IdGruppo = StampaBilLocale.IdGruppo"
        Sql += vbCrLf & " And IDProgetto = StampaBilLocale.IDProgetto"
        Sql += vbCrLf & " And Anno = " & Year(DataInizioPassato)
        Sql += vbCrLf & ")"
        Sql += vbCrLf & " WHERE (IdQuadro = 3 Or IdQuadro=5) And (Not  IdProgetto =0)"
        cn.Execute(Sql)

        Sql = " UPDATE StampaBilLocale set IdContoPr=0 where idContoPr Is null "
        cn.Execute(Sql)

        Sql = " UPDATE StampaBilLocale set SaldoPr = "
        Sql += vbCrLf & " (Select sum (EuroDepositi-Europrelievi)"
        Sql += vbCrLf & " FROM Partitadoppia P"
        Sql += vbCrLf & " WHere "
        Sql += vbCrLf & " IdConto = StampaBilLocale.IdContoPr"
        Sql += vbCrLf & " And DataTransazione BETWEEN " & StringaData(DataInizioPassato) & " And " & StringaData(ultimogiorno)
        If Check3 = True Then
            Sql += vbCrLf & " And ( EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " And B.idsede = P.idsede"
            Sql += vbCrLf & " And ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoApertura
            Sql += vbCrLf & " )))  "
        Else
            Sql += vbCrLf & " And (Not EXISTS"
            Sql += vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            Sql += vbCrLf & "  WHERE"
            Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
            Sql += vbCrLf & " And B.idsede = P.idsede"
            Sql += vbCrLf & " And ("
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP
            Sql += vbCrLf & " Or"
            Sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE
            Sql += vbCrLf & " )))  "
        End If
        ' The prior-year per-account total through IdContoPr also requires a C.IV line in the
        ' transaction.
        Sql += vbCrLf & " and (EXISTS"
        Sql += vbCrLf & " (SELECT  numerotransazione "
        Sql += vbCrLf & "  FROM  PartitaDoppia AS B "
        Sql += vbCrLf & "  INNER JOIN GruppiCoge GC ON GC.IdGruppo = B.Idgruppo"
        Sql += vbCrLf & "  WHERE"
        Sql += vbCrLf & " B.NumeroTransazione = P.NumeroTransazione"
        Sql += vbCrLf & " And B.idsede = P.idsede"
        Sql += vbCrLf & " And ("
        Sql += vbCrLf & " GC.IdGruppi Like 'C.IV%')))  "
        Sql += vbCrLf & ")"
        Sql += vbCrLf & " WHERE  (IdQuadro = 3 Or IdQuadro=5) And Not (IdContoPr =0)"
        cn.Execute(Sql)

        ' The NULL-to-0 passes match those of the accrual loader, so both loaders leave numbers in
        ' all four balance columns.
        Sql = " UPDATE StampaBilLocale set Saldo = 0 where  Saldo Is NULL "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set SaldoPr = 0 where  SaldoPr Is NULL "
        cn.Execute(Sql)


        Sql = " UPDATE StampaBilLocale set SaldoCurr = 0 where  SaldoCurr Is NULL "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set SaldoCurrPr = 0 where  SaldoCurrPr  Is NULL "
        cn.Execute(Sql)

        ' The IdGruppiR renaming repeats the list in CaricaValoriBilanci. A change to either list
        ' has to be made in both, or rows from the two loaders will sort differently.
        Sql = " UPDATE StampaBilLocale set IdGruppiR = IdGruppi "
        cn.Execute(Sql)

        ' Quadro 1
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.01.a' where idgruppi = 'C.II.1.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.01.a' where idgruppi = 'C.II.1.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.01.b' where idgruppi = 'C.II.1.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.01.b' where idgruppi = 'C.II.1.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.02.a' where idgruppi = 'C.II.2.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.02.b' where idgruppi = 'C.II.2.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.03.a' where idgruppi = 'C.II.3.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.03.b' where idgruppi = 'C.II.3.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.04.a' where idgruppi = 'C.II.4.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.04.b' where idgruppi = 'C.II.4.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.05.a' where idgruppi = 'C.II.5.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.05.b' where idgruppi = 'C.II.5.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.06.a' where idgruppi = 'C.II.6.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.06.b' where idgruppi = 'C.II.6.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.07.a' where idgruppi = 'C.II.7.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.07.b' where idgruppi = 'C.II.7.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.08.a' where idgruppi = 'C.II.8.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.08.b' where idgruppi = 'C.II.8.b' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.09.a' where idgruppi = 'C.II.9.a' and idQuadro = 1")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' C.II.09.b' where idgruppi = 'C.II.9.b' and idQuadro = 1")

        ' Quadro 2
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.01.a' where idgruppi = 'D.1.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.01.b' where idgruppi = 'D.1.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.02.a' where idgruppi = 'D.2.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.02.b' where idgruppi = 'D.2.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.03.a' where idgruppi = 'D.3.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.03.b' where idgruppi = 'D.3.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.04.a' where idgruppi = 'D.4.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.04.b' where idgruppi = 'D.4.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.05' where idgruppi = 'D.5' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.06.a' where idgruppi = 'D.6.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.06.b' where idgruppi = 'D.6.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.07.a' where idgruppi = 'D.7.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.07.a' where idgruppi = 'D.7.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.07.a' where idgruppi = 'D.7.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.07.a' where idgruppi = 'D.7.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.07.a' where idgruppi = 'D.7.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.07.b' where idgruppi = 'D.7.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.07.b' where idgruppi = 'D.7.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.08.1.a' where idgruppi = 'D.8.1.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.08.1.b' where idgruppi = 'D.8.1.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.08.2.a' where idgruppi = 'D.8.2.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.08.2.b' where idgruppi = 'D.8.2.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.08.3.a' where idgruppi = 'D.8.3.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.08.3.b' where idgruppi = 'D.8.3.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.09.a' where idgruppi = 'D.9.a' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.09.b' where idgruppi = 'D.9.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.09.b' where idgruppi = 'D.9.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.09.b' where idgruppi = 'D.9.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.09.b' where idgruppi = 'D.9.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.09.b' where idgruppi = 'D.9.b' and idQuadro = 2")
        cn.Execute("UPDATE StampaBilLocale set IdGruppiR = ' D.09.b' where idgruppi = 'D.9.b' and idQuadro = 2")


        '-----------------   Quadro 3   ------------------------
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.01' where idgruppi = 'A.1' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.02' where idgruppi = 'A.2' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.03' where idgruppi = 'A.3' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.04' where idgruppi = 'A.4' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.05' where idgruppi = 'A.5' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.06' where idgruppi = 'A.6' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.07' where idgruppi = 'A.7' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.08' where idgruppi = 'A.8' and idQuadro = 3 "
        cn.Execute(Sql)
        Sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.09' where idgruppi = 'A.9' and idQuadro = 3 "
        cn.Execute(Sql)

        Exit Sub
' Same handler as in CaricaValoriBilanci: report, pass Sql to SalvaInTxtComando, go on with the
' next statement.
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(Sql)
        Resume Next
    End Sub

    Public Sub CaricaDareBSC(ByVal I As Integer)
        On Error GoTo L0
        Dim Quadro As Integer
        Select Case I
            Case 0
                Quadro = 4
                ' The text goes into the module-level sql, so the handler at L0 reports the latest
                ' statement built.
                sql = "Select * "
                sql += vbCrLf & " FROM StampaBilLocale"
                sql += vbCrLf & " WHERE"
                sql += vbCrLf & "            IdAreaBil =  " & I
                sql += vbCrLf & " AND"
                sql += vbCrLf & "            IdQuadro =  " & Quadro
                ' Source rows are read in IdGruppiR then BudgetItem order, which is where the
                ' padded IdGruppiR codes matter: the n-th source row lands on the n-th target row.
                sql += vbCrLf & " ORDER BY IdGruppiR, BudgetItem"
                ' rrcd0 is the source cursor over StampaBilLocale and rrcd3 the target cursor over
                ' BilancioSezioniContra. Both are shared with CaricaAvereBSC, and opening a
                ' recordset that is already open fails, so neither may be left open between calls.
                With rrcd0
                    ' The keyset cursor and pessimistic lock let the rows be changed in place with Update.
                    .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    sql = "Select * "
                    sql += vbCrLf & " FROM BilancioSezioniContra"
                    sql += vbCrLf & " WHERE"
                    sql += vbCrLf & "            IdAreaBil =  " & I
                    ' Target rows are walked in IdGruppiRa, BudgetItema order, using the A-side
                    ' codes. The pairing therefore goes by rank in both lists, not by group code.
                    ' The target rows must already exist, because this path adds none.
                    sql += vbCrLf & " ORDER BY IdGruppiRa, BudgetItema"
                    rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    ' The loop moves both cursors together and stops when the source ends. If
                    ' BilancioSezioniContra has fewer rows, rrcd3 reaches EOF first, each write
                    ' past its end fails into L0, and the remaining source rows are not stored.
                    ' Extra target rows keep an empty D side.
                    While Not .EOF
                        ' The D-side fields, including all four balances, are copied one for one
                        ' from the source row.
                        rrcd3.Fields("IdD").Value = .Fields("Id").Value
                        rrcd3.Fields("IdQuadroD").Value = .Fields("IdQuadro").Value
                        rrcd3.Fields("IdGruppiD").Value = .Fields("IdGruppi").Value
                        rrcd3.Fields("IdGruppiRD").Value = .Fields("IdGruppiR").Value
                        rrcd3.Fields("MastroD").Value = .Fields("Mastro").Value
                        rrcd3.Fields("ContoD").Value = .Fields("Conto").Value
                        rrcd3.Fields("SottocontoD").Value = .Fields("Sottoconto").Value
                        rrcd3.Fields("NomeContoD").Value = .Fields("NomeConto").Value
                        rrcd3.Fields("NomePdCD").Value = .Fields("NomePdC").Value
                        rrcd3.Fields("IdEconD").Value = .Fields("IdEcon").Value
                        rrcd3.Fields("IDGruppoD").Value = .Fields("IDGruppo").Value
                        rrcd3.Fields("IDContoD").Value = .Fields("IDConto").Value
                        rrcd3.Fields("IDProgettoD").Value = .Fields("IDProgetto").Value
                        rrcd3.Fields("IDContoPrD").Value = .Fields("IDContoPr").Value
                        rrcd3.Fields("BudgetItemD").Value = .Fields("BudgetItem").Value
                        rrcd3.Fields("DettagliD").Value = .Fields("Dettagli").Value
                        rrcd3.Fields("SaldoD").Value = .Fields("Saldo").Value
                        rrcd3.Fields("SaldoPrD").Value = .Fields("SaldoPr").Value
                        rrcd3.Fields("SaldoCurrD").Value = .Fields("SaldoCurr").Value
                        rrcd3.Fields("SaldoCurrPrD").Value = .Fields("SaldoCurrPr").Value
                        ' Update saves this row's D side before both cursors move on.
                        rrcd3.Update()
                        rrcd3.MoveNext()
                        .MoveNext()
                    End While
                    .Close()
                End With
                rrcd3.Close()

            Case Else
                Quadro = 3
                sql = "Select * "
                sql += vbCrLf & " FROM StampaBilLocale"
                sql += vbCrLf & " WHERE"
                sql += vbCrLf & "      IdAreaBil =  " & I
                sql += vbCrLf & " AND"
                sql += vbCrLf & "      IdQuadro =  " & Quadro
                sql += vbCrLf & " ORDER BY IdGruppiR, BudgetItem"
                With rrcd0
                    .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    While Not .EOF
                        ' For each source row a fresh query looks for a row of the same area whose
                        ' A side carries this row's IdGruppi and whose D side is still empty. The
                        ' Update below sets IdGruppiD, so a second source row with the same code
                        ' no longer finds that row. For example, with two quadro 3 rows on 'A.1'
                        ' and one free A-side 'A.1' row, the first fills it and the second gets a
                        ' new row.
                        sql = "Select * "
                        sql += vbCrLf & " FROM BilancioSezioniContra"
                        sql += vbCrLf & " WHERE"
                        sql += vbCrLf & "            IdAreaBil =  " & I
                        sql += vbCrLf & " AND"
                        ' A NULL IdGruppi becomes '' through & "", and quotes are doubled so the
                        ' literal stays intact.
                        sql += vbCrLf & "      IdGruppiA =  '" & Replace(.Fields("IdGruppi").Value & "", "'", "''") & "'"
                        sql += vbCrLf & " AND"
                        sql += vbCrLf & "      IdGruppiD  IS null"
                        ' rrcd3 is opened and closed once per source row, so it has to be closed
                        ' when the loop starts.
                        rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                        ' With no free partner, AddNew starts a row holding only the header fields
                        ' and Ordine 5, with an empty A side. The D fields below are set on
                        ' whichever row is current, whether new or found; if several match, the
                        ' first one is used.
                        If rrcd3.EOF Then
                            rrcd3.AddNew()
                            rrcd3.Fields("IsoValuta").Value = .Fields("IsoValuta").Value
                            rrcd3.Fields("Inizio").Value = .Fields("Inizio").Value
                            rrcd3.Fields("Fine").Value = .Fields("Fine").Value
                            rrcd3.Fields("Ordine").Value = 5

                            rrcd3.Fields("IdAreaBil").Value = .Fields("IdAreaBil").Value
                            rrcd3.Fields("IdModello").Value = .Fields("IdModello").Value
                        End If
                        ' After the loaders' NULL-to-0 passes, the four balances copied here are
                        ' numbers.
                        rrcd3.Fields("IdD").Value = .Fields("Id").Value
                        rrcd3.Fields("IdQuadroD").Value = .Fields("IdQuadro").Value
                        rrcd3.Fields("IdGruppiD").Value = .Fields("IdGruppi").Value
                        rrcd3.Fields("IdGruppiRD").Value = .Fields("IdGruppiR").Value
                        rrcd3.Fields("MastroD").Value = .Fields("Mastro").Value
                        rrcd3.Fields("ContoD").Value = .Fields("Conto").Value
                        rrcd3.Fields("SottocontoD").Value = .Fields("Sottoconto").Value
                        rrcd3.Fields("NomeContoD").Value = .Fields("NomeConto").Value
                        rrcd3.Fields("NomePdCD").Value = .Fields("NomePdC").Value
                        rrcd3.Fields("IdEconD").Value = .Fields("IdEcon").Value
                        rrcd3.Fields("IDGruppoD").Value = .Fields("IDGruppo").Value
                        rrcd3.Fields("IDContoD").Value = .Fields("IDConto").Value
                        rrcd3.Fields("IDProgettoD").Value = .Fields("IDProgetto").Value
                        rrcd3.Fields("IDContoPrD").Value = .Fields("IDContoPr").Value
                        rrcd3.Fields("BudgetItemD").Value = .Fields("BudgetItem").Value
                        rrcd3.Fields("DettagliD").Value = .Fields("Dettagli").Value
                        rrcd3.Fields("SaldoD").Value = .Fields("Saldo").Value
                        rrcd3.Fields("SaldoPrD").Value = .Fields("SaldoPr").Value
                        rrcd3.Fields("SaldoCurrD").Value = .Fields("SaldoCurr").Value
                        rrcd3.Fields("SaldoCurrPrD").Value = .Fields("SaldoCurrPr").Value
                        On Error GoTo L0
                        rrcd3.Update()
                        rrcd3.Close()
                        ' The source moves on only after rrcd3 is closed, so each iteration starts
                        ' with the target closed.
                        .MoveNext()
                    End While
                    .Close()
                End With
        End Select
        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        Resume Next
    End Sub

    ''' <summary>
    ''' Mirrors CaricaDareBSC for the A side. Area 0 pairs quadro 6 rows by position with the rows
    ''' the area already has. Any other area matches quadro 5 rows to rows whose D side has the same
    ''' group code and whose A side is empty, adding a row when none is free.
    ''' </summary>
    Public Sub CaricaAvereBSC(ByVal I As Integer)
        On Error GoTo L0
        Dim Quadro As Integer
        Select Case I
            Case 0
                Quadro = 6
            Case Else
                Quadro = 5
        End Select

        Select Case I
            Case 0
                Quadro = 6
                sql = "Select * "
                sql += vbCrLf & " FROM StampaBilLocale"
                sql += vbCrLf & " WHERE"
                sql += vbCrLf & "            IdAreaBil =  " & I
                sql += vbCrLf & " AND"
                sql += vbCrLf & "            IdQuadro =  " & Quadro
                sql += vbCrLf & " ORDER BY IdGruppiR, BudgetItem"
                With rrcd0
                    .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    sql = "Select * "
                    sql += vbCrLf & " FROM BilancioSezioniContra"
                    sql += vbCrLf & " WHERE"
                    sql += vbCrLf & "       IdAreaBil =  " & I
                    ' The target is ordered by the A-side codes that this path itself overwrites.
                    ' Which target row receives which source row therefore depends on the A-side
                    ' values already stored when the recordset opens.
                    sql += vbCrLf & " ORDER BY IdGruppiRa, BudgetItema"
                    rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    ' Positional pairing as in CaricaDareBSC: the loop ends with the source,
                    ' target rows beyond it keep their A side, and writes after the target's EOF
                    ' fail into L0.
                    While Not .EOF
                        rrcd3.Fields("IdA").Value = .Fields("ID").Value
                        rrcd3.Fields("IdQuadroA").Value = .Fields("IdQuadro").Value
                        rrcd3.Fields("IdGruppiA").Value = .Fields("IdGruppi").Value
                        rrcd3.Fields("IdGruppiRA").Value = .Fields("IdGruppiR").Value
                        rrcd3.Fields("MastroA").Value = .Fields("Mastro").Value
                        rrcd3.Fields("ContoA").Value = .Fields("Conto").Value
                        rrcd3.Fields("SottocontoA").Value = .Fields("Sottoconto").Value
                        rrcd3.Fields("NomeContoA").Value = .Fields("NomeConto").Value
                        rrcd3.Fields("NomePdCA").Value = .Fields("NomePdC").Value
                        rrcd3.Fields("IdEconA").Value = .Fields("IdEcon").Value
                        rrcd3.Fields("IDGruppoA").Value = .Fields("IDGruppo").Value
                        rrcd3.Fields("IDContoA").Value = .Fields("IDConto").Value
                        rrcd3.Fields("IDProgettoA").Value = .Fields("IDProgetto").Value
                        rrcd3.Fields("IDContoPrA").Value = .Fields("IDContoPr").Value
                        rrcd3.Fields("BudgetItemA").Value = .Fields("BudgetItem").Value
                        rrcd3.Fields("DettagliA").Value = .Fields("Dettagli").Value
                        rrcd3.Fields("SaldoA").Value = .Fields("Saldo").Value
                        rrcd3.Fields("SaldoPrA").Value = .Fields("SaldoPr").Value
                        rrcd3.Fields("SaldoCurrA").Value = .Fields("SaldoCurr").Value
                        rrcd3.Fields("SaldoCurrPrA").Value = .Fields("SaldoCurrPr").Value
                        ' Update saves this row's A side before both cursors move on.
                        rrcd3.Update()
                        rrcd3.MoveNext()
                        .MoveNext()
                    End While
                    .Close()
                End With
                rrcd3.Close()

            Case Else
                Quadro = 5
                sql = "Select * "
                sql += vbCrLf & " FROM StampaBilLocale"
                sql += vbCrLf & " WHERE"
                sql += vbCrLf & "      IdAreaBil =  " & I
                sql += vbCrLf & " AND"
                sql += vbCrLf & "      IdQuadro =  " & Quadro
                sql += vbCrLf & " ORDER BY IdGruppiR, BudgetItem"
                With rrcd0
                    .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    While Not .EOF
                        sql = "Select * "
                        sql += vbCrLf & " FROM BilancioSezioniContra"
                        sql += vbCrLf & " WHERE"
                        sql += vbCrLf & "      IdAreaBil =  " & I
                        sql += vbCrLf & " AND"
                        ' The match uses IdGruppiD, the code CaricaDareBilLocale or CaricaDareBSC
                        ' wrote on the D side, and requires the A side to be free. Quadro 5 rows
                        ' therefore pair with D-side rows of the same code one to one, in the
                        ' order the lookup returns them.
                        sql += vbCrLf & "      IdGruppiD =  '" & Replace(.Fields("IdGruppi").Value & "", "'", "''") & "'"
                        sql += vbCrLf & " AND"
                        sql += vbCrLf & "      IdGruppiA  IS null"


                        rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                        ' As on the D side, a new row gets the header fields and Ordine 5 when no
                        ' free partner exists.
                        If rrcd3.EOF Then
                            rrcd3.AddNew()
                            rrcd3.Fields("IsoValuta").Value = .Fields("IsoValuta").Value
                            rrcd3.Fields("Inizio").Value = .Fields("Inizio").Value
                            rrcd3.Fields("Fine").Value = .Fields("Fine").Value
                            rrcd3.Fields("Ordine").Value = 5

                            rrcd3.Fields("IdAreaBil").Value = .Fields("IdAreaBil").Value
                            rrcd3.Fields("IdModello").Value = .Fields("IdModello").Value
                            ' Unlike the D-side path, a new row here also takes IdGruppiRD from
                            ' the source's IdGruppiR. Rows that have only an A side still carry a
                            ' D-side sort code.
                            rrcd3.Fields("IdGruppiRD").Value = .Fields("IdGruppiR").Value
                        End If
                        rrcd3.Fields("IdA").Value = .Fields("ID").Value
                        rrcd3.Fields("IdQuadroA").Value = .Fields("IdQuadro").Value
                        rrcd3.Fields("IdGruppiA").Value = .Fields("IdGruppi").Value
                        rrcd3.Fields("IdGruppiRA").Value = .Fields("IdGruppiR").Value
                        rrcd3.Fields("MastroA").Value = .Fields("Mastro").Value
                        rrcd3.Fields("ContoA").Value = .Fields("Conto").Value
                        rrcd3.Fields("SottocontoA").Value = .Fields("Sottoconto").Value
                        rrcd3.Fields("NomeContoA").Value = .Fields("NomeConto").Value
                        rrcd3.Fields("NomePdCA").Value = .Fields("NomePdC").Value
                        rrcd3.Fields("IdEconA").Value = .Fields("IdEcon").Value
                        rrcd3.Fields("IDGruppoA").Value = .Fields("IDGruppo").Value
                        rrcd3.Fields("IDContoA").Value = .Fields("IDConto").Value
                        rrcd3.Fields("IDProgettoA").Value = .Fields("IDProgetto").Value
                        rrcd3.Fields("IDContoPrA").Value = .Fields("IDContoPr").Value
                        rrcd3.Fields("BudgetItemA").Value = .Fields("BudgetItem").Value
                        rrcd3.Fields("DettagliA").Value = .Fields("Dettagli").Value
                        rrcd3.Fields("SaldoA").Value = .Fields("Saldo").Value
                        rrcd3.Fields("SaldoPrA").Value = .Fields("SaldoPr").Value
                        rrcd3.Fields("SaldoCurrA").Value = .Fields("SaldoCurr").Value
                        rrcd3.Fields("SaldoCurrPrA").Value = .Fields("SaldoCurrPr").Value
                        ' Each source row is saved and its target closed before the next lookup
                        ' reopens rrcd3.
                        rrcd3.Update()
                        rrcd3.Close()
                        .MoveNext()
                    End While
                    .Close()
                End With
        End Select
        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        Resume Next
    End Sub


    ''' <summary>
    ''' Rebuilds the Flussi table named with NomePc from scratch for the given dates and project: it
    ''' drops the table, creates it and fills it with the two Dove blocks. Each distinct NomePc gets
    ''' its own table, and StringaFlow reads the one whose name matches.
    ''' </summary>
    Public Sub CreaFlussiBilancio(XDataInizio As Date, XDataFine As Date, X_Progetto As Double)
        ' The DROP is allowed to fail, for instance when the table does not exist yet. Errors
        ' after it go to L0.
        On Error Resume Next
        sql = " DROP Table Flussi" & NomePc
        cn.Execute(sql)
        On Error GoTo L0
        ' Money columns are decimal(18,2) and default to 0. Gruppo and Cosa hold 40 characters,
        ' which the LEFT(..., 40) in the inserts respects.
        sql = " Create Table Flussi" & NomePc & "  ("
        sql += vbCrLf & " Id int not NULL identity(1, 1)  "
        ' Dove keeps the two blocks apart in the one table. IdGruppo links each row back to
        ' gruppicoge for StringaFlow.
        sql += vbCrLf & " , Dove Int Not Null Default 0"
        sql += vbCrLf & " , Gruppo NVarChar(40) Null"
        sql += vbCrLf & " , Cosa NVarChar(40) Null"
        sql += vbCrLf & " , IdGruppi NVarChar(15) Null"

        sql += vbCrLf & " , IdGruppiR Nvarchar(15)  NULL"
        sql += vbCrLf & " , Mastro Nvarchar(200)  NULL"
        sql += vbCrLf & " , BudgetItem Nvarchar(25)  NULL"
        sql += vbCrLf & " , Dettagli Nvarchar(200)  NULL"
        sql += vbCrLf & " , SaldoPr  decimal(18,2) NULL"

        sql += vbCrLf & " , IdGruppo Int Not Null Default 0"
        sql += vbCrLf & " , Incassi Decimal (18, 2) Not Null Default 0"
        sql += vbCrLf & " , Pagamenti Decimal (18, 2) Not Null Default 0"
        sql += vbCrLf & " , Saldo Decimal (18, 2) Not Null Default 0"
        sql += vbCrLf & " , IdProgetto Int Not Null Default 0"
        sql += vbCrLf & " , BudgetItemCP Nvarchar(25)  NULL"
        sql += vbCrLf & " , DettagliCP Nvarchar(200)  NULL"
        sql += vbCrLf & " , IncassiCP Decimal (18, 2) Not Null Default 0"
        sql += vbCrLf & " , PagamentiCP Decimal (18, 2) Not Null Default 0"
        sql += vbCrLf & ")"
        cn.Execute(sql)

        ' The period's money movements, without the opening and closing entries: an entry is a
        ' flow when it has a line on a liquidity group (C.IV: bank, cash).
        ' Dove 1: per group the money came from or went to (and its project), a credit being a
        ' receipt and a debit a payment; the CP columns name the liquidity group it went through.
        ' Dove 2: per liquidity group, its debits (receipts) and credits (payments).
        Dim Righe As String = " FROM partitadoppia P INNER JOIN gruppicoge G ON G.IDGruppo = P.IdGruppo"
        ' Periodo is shared by both inserts. It keeps the date range with both ends included, and
        ' drops a whole transaction when any of its lines, matched on NumeroTransazione and
        ' IdSede, is on one of the three groups given as @p3, @p4 and @p5.
        Dim Periodo As String = " P.DataTransazione BETWEEN @p0 AND @p1"
        Periodo += " AND NOT EXISTS (SELECT Z.NumeroTransazione FROM partitadoppia Z WHERE Z.NumeroTransazione = P.NumeroTransazione"
        Periodo += " AND Z.IdSede = P.IdSede AND Z.IdGruppo IN (@p3, @p4, @p5))"
        ' Colonne is the common head of both inserts, and @p6 fills Dove. Each insert appends its
        ' own project, CP and amount columns in the order the column list names them.
        Dim Colonne As String = "INSERT INTO Flussi" & NomePc & " (Dove, Gruppo, Cosa, IdGruppi, BudgetItem, Dettagli, IdGruppo, IdProgetto"
        Colonne += ", BudgetItemCP, DettagliCP, Incassi, Pagamenti, Saldo, IncassiCP, PagamentiCP)"
        Colonne += " SELECT @p6, LEFT(G.Gruppi, 40), LEFT(G.Sottogruppi, 40), G.IdGruppi, G.BudgetItem, G.Dettagli, G.IDGruppo"
        sql = Colonne & ", P.IdProgetto, L.BudgetItem, L.Dettagli"
        ' Amounts are summed per group, project and liquidity group. Incassi and IncassiCP take
        ' EuroPrelievi, Pagamenti and PagamentiCP take EuroDepositi, and Saldo is their
        ' difference. For example, a line with EuroPrelievi 100 and EuroDepositi 0 adds 100 to
        ' Incassi and 100 to Saldo.
        sql += ", SUM(P.EuroPrelievi), SUM(P.EuroDepositi), SUM(P.EuroPrelievi - P.EuroDepositi), SUM(P.EuroPrelievi), SUM(P.EuroDepositi)"
        sql += Righe
        ' L gives each transaction one liquidity group: the smallest BudgetItem and the smallest
        ' Dettagli among its C.IV lines, each taken on its own. With two such lines, the pair can
        ' therefore come from different groups. The inner join drops the lines of transactions
        ' that have no C.IV line.
        sql += " INNER JOIN (SELECT B.NumeroTransazione, B.IdSede, MIN(GB.BudgetItem) AS BudgetItem, MIN(GB.Dettagli) AS Dettagli"
        sql += " FROM partitadoppia B INNER JOIN gruppicoge GB ON GB.IDGruppo = B.IdGruppo"
        sql += " WHERE GB.IdGruppi LIKE 'C.IV%' GROUP BY B.NumeroTransazione, B.IdSede) L"
        sql += " ON L.NumeroTransazione = P.NumeroTransazione AND L.IdSede = P.IdSede"
        ' C.IV lines themselves are left out of Dove 1. When @p2 is 0 every project is taken; any
        ' other value keeps only lines with that IdProgetto.
        sql += " WHERE" & Periodo & " AND NOT G.IdGruppi LIKE 'C.IV%' AND (@p2 = 0 OR P.IdProgetto = @p2)"
        sql += " GROUP BY G.IDGruppo, G.Gruppi, G.Sottogruppi, G.IdGruppi, G.BudgetItem, G.Dettagli, P.IdProgetto, L.BudgetItem, L.Dettagli"
        ' The arguments are given in the order of @p0 to @p6: the two dates, the project, the
        ' three excluded groups, and then Dove 1.
        EseguiSqlParam(sql, XDataInizio, XDataFine, X_Progetto, Id_GruppoApertura(), Id_GruppoChiusuraP(), Id_GruppoChiusuraE(), 1)
        ' Dove 2 stores project 0 and no CP columns, and sums the other way round: Incassi comes
        ' from EuroDepositi, Pagamenti from EuroPrelievi, and Saldo is their difference. A bank
        ' line with EuroDepositi 100 adds 100 to Incassi.
        sql = Colonne & ", 0, NULL, NULL"
        sql += ", SUM(P.EuroDepositi), SUM(P.EuroPrelievi), SUM(P.EuroDepositi - P.EuroPrelievi), 0, 0"
        sql += Righe
        ' The same Periodo filter applies here, so a liquidity line of an excluded transaction is
        ' dropped as in Dove 1. There is no project condition, so X_Progetto does not change these
        ' rows.
        sql += " WHERE" & Periodo & " AND G.IdGruppi LIKE 'C.IV%'"
        sql += " GROUP BY G.IDGruppo, G.Gruppi, G.Sottogruppi, G.IdGruppi, G.BudgetItem, G.Dettagli"
        EseguiSqlParam(sql, XDataInizio, XDataFine, X_Progetto, Id_GruppoApertura(), Id_GruppoChiusuraP(), Id_GruppoChiusuraE(), 2)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        Resume Next
    End Sub
    ''' <summary>
    ''' Returns the SELECT for one Dove block of the Flussi table. BudgetItem and Dettagli are read
    ''' again from gruppicoge through IdGruppo rather than from the stored copies. The project's
    ''' TitoloBreve comes through a left join, so rows are kept even when IdProgetto, including the
    ''' 0 of Dove 2, has no progetti row. Rows come out in BudgetItem order. The thirteen columns
    ''' are the ones ScriviFlussiBilancio names, in the same order.
    ''' </summary>
    Public Function StringaFlow(Dove As Integer) As String
        StringaFlow = "SELECT "
        StringaFlow += vbCrLf & " FL.Gruppo"
        StringaFlow += vbCrLf & " , FL.Cosa"
        StringaFlow += vbCrLf & " , FL.IdGruppi"
        StringaFlow += vbCrLf & " , G.BudgetItem"
        StringaFlow += vbCrLf & " , G.Dettagli"
        StringaFlow += vbCrLf & " , FL.Incassi"
        StringaFlow += vbCrLf & " , FL.Pagamenti"
        StringaFlow += vbCrLf & " , FL.Saldo"

        StringaFlow += vbCrLf & " , PR.TitoloBreve"
        StringaFlow += vbCrLf & " , FL.BudgetItemCP"
        StringaFlow += vbCrLf & " , FL.dettagliCP"
        StringaFlow += vbCrLf & " , FL.IncassiCP"
        StringaFlow += vbCrLf & " , FL.PagamentiCP"

        StringaFlow += vbCrLf & " FROM         "
        ' The table name uses the same NomePc suffix as CreaFlussiBilancio, so both must see the
        ' same NomePc.
        StringaFlow += vbCrLf & " Flussi" & NomePc & " AS FL "
        ' The inner join drops any Flussi row whose IdGruppo no longer exists in gruppicoge.
        StringaFlow += vbCrLf & " INNER Join gruppicoge AS G ON FL.IdGruppo = G.IDGruppo "
        StringaFlow += vbCrLf & " LEFT OUTER JOIN progetti AS PR ON FL.IdProgetto = PR.ID"

        ' Dove is appended to the text as a number.
        StringaFlow += vbCrLf & " WHERE FL.Dove = " & Dove

        StringaFlow += vbCrLf & " ORDER BY "
        StringaFlow += vbCrLf & " G.BudgetItem"
    End Function

    ''' <summary>
    ''' Writes the Flussi rows into the sheet in focus: for each Dove a title and the column names,
    ''' then the rows StringaFlow selects.
    ''' </summary>
    Public Sub ScriviFlussiBilancio()
        ' Riga is the next free row. Each block puts its title on Riga, the names on Riga + 1 and
        ' the data from Riga + 2 onward.
        Dim Riga As Integer = 1
        ' Titoli is indexed by Dove, so entries 1 and 2 title the two blocks.
        Dim Titoli() As String = {"", "Incassi e pagamenti per gruppo", "Incassi e pagamenti per conto di liquidità"}
        ' Nomi must stay in step with the thirteen columns of StringaFlow, because the names are
        ' written above the data by position.
        Dim Nomi() As String = {"Gruppo", "Cosa", "IdGruppi", "BudgetItem", "Dettagli", "Incassi", "Pagamenti", "Saldo",
                                "Progetto", "BudgetItem CP", "Dettagli CP", "Incassi CP", "Pagamenti CP"}
        For Dove As Integer = 1 To 2
            MyXl.Application.Cells(Riga, 1).Value = Titoli(Dove)
            MyXl.Application.Cells(Riga, 1).Font.Bold = True
            For c As Integer = 0 To UBound(Nomi)
                MyXl.Application.Cells(Riga + 1, c + 1).Value = Nomi(c)
            Next
            ' Each block's data starts in column A, two rows under its title.
            ExportRsetInXls("A" & (Riga + 2), StringaFlow(Dove))
            ' The next block starts N_RigheRset + 4 rows lower. For example, with Riga 1 and 10
            ' data rows, the data fills rows 3 to 12, rows 13 and 14 stay empty and the next title
            ' lands on row 15, provided N_RigheRset holds the count just exported.
            Riga += N_RigheRset + 4
        Next
    End Sub

    Public Sub CaricaDareBilLocale(ByVal I As Integer, C_quadro As Integer)
        On Error GoTo L0
        sql = "INSERT INTO BilancioSezioniContra"
        sql += vbCrLf & "            (IsoValuta"
        sql += vbCrLf & "            ,Inizio"
        sql += vbCrLf & "            ,Fine"
        sql += vbCrLf & "            ,Area"
        sql += vbCrLf & "            ,Progetto"
        sql += vbCrLf & "            ,Ordine"
        sql += vbCrLf & "            ,IdAreaBil"
        sql += vbCrLf & "            ,IdModello"

        sql += vbCrLf & "            ,IdD"
        sql += vbCrLf & "            ,IdQuadroD"
        sql += vbCrLf & "            ,IdGruppiD"
        sql += vbCrLf & "            ,IdGruppiRD"
        sql += vbCrLf & "            ,MastroD"
        sql += vbCrLf & "            ,ContoD"
        sql += vbCrLf & "            ,SottocontoD"
        sql += vbCrLf & "            ,NomeContoD"
        sql += vbCrLf & "            ,NomePdCD"
        sql += vbCrLf & "            ,IdEconD"
        sql += vbCrLf & "            ,IDGruppoD"
        sql += vbCrLf & "            ,IDContoD"
        sql += vbCrLf & "            ,IDProgettoD"
        sql += vbCrLf & "            ,IDContoPrD"
        sql += vbCrLf & "            ,BudgetItemD"
        sql += vbCrLf & "            ,DettagliD"
        sql += vbCrLf & "            ,SaldoD"
        sql += vbCrLf & "            ,SaldoPrD"
        sql += vbCrLf & "            ,SaldoCurrD"
        sql += vbCrLf & "            ,SaldoCurrPrD"
        sql += vbCrLf & "           )"
        sql += vbCrLf & " SELECT"
        sql += vbCrLf & "            IsoValuta"
        sql += vbCrLf & "            ,Inizio"
        sql += vbCrLf & "            ,Fine"
        sql += vbCrLf & "            ,Area"
        sql += vbCrLf & "            ,Progetto"
        sql += vbCrLf & "            ,Ordine"
        sql += vbCrLf & "            ,IdAreaBil"
        sql += vbCrLf & "            ,IdModello"
        sql += vbCrLf & "            ,Id"
        sql += vbCrLf & "            ,IdQuadro"
        sql += vbCrLf & "            ,IdGruppi"
        sql += vbCrLf & "            ,IdGruppiR"
        sql += vbCrLf & "            ,Mastro"
        sql += vbCrLf & "            ,Conto"
        sql += vbCrLf & "            ,Sottoconto"
        sql += vbCrLf & "            ,NomeConto"
        sql += vbCrLf & "            ,NomePdC"
        sql += vbCrLf & "            ,IdEcon"
        sql += vbCrLf & "            ,IDGruppo"
        sql += vbCrLf & "            ,IDConto"
        sql += vbCrLf & "            ,IDProgetto"
        sql += vbCrLf & "            ,IDContoPr"
        sql += vbCrLf & "            ,BudgetItem"
        sql += vbCrLf & "            ,Dettagli"
        sql += vbCrLf & "            ,Saldo"
        sql += vbCrLf & "            ,SaldoPr"
        sql += vbCrLf & "            ,SaldoCurr"
        sql += vbCrLf & "            ,SaldoCurrPr"

        sql += vbCrLf & " FROM StampaBilLocale"

        sql += vbCrLf & " WHERE"
        sql += vbCrLf & "            IdAreaBil =  " & I
        sql += vbCrLf & " AND"
        sql += vbCrLf & "            IdQuadro =  " & C_quadro

        cn.Execute(sql)
        Exit Sub
' On failure the INSERT is not retried: the handler reports the text, and Resume Next reaches the
' exit, since nothing follows the Execute.
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        Resume Next
    End Sub

    Public Sub CaricaAvereBilLocale(ByVal I As Integer, C_quadro As Integer)
        On Error GoTo L0

        sql = "INSERT INTO BilancioSezioniContra"
        sql += vbCrLf & "            (IsoValuta"
        sql += vbCrLf & "            ,Inizio"
        sql += vbCrLf & "            ,Fine"
        sql += vbCrLf & "            ,Area"
        sql += vbCrLf & "            ,Progetto"
        sql += vbCrLf & "            ,Ordine"
        sql += vbCrLf & "            ,IdAreaBil"
        sql += vbCrLf & "            ,IdModello"

        sql += vbCrLf & "            ,IdA"
        sql += vbCrLf & "            ,IdQuadroA"
        sql += vbCrLf & "            ,IdGruppiA"
        sql += vbCrLf & "            ,IdGruppiRA"
        sql += vbCrLf & "            ,MastroA"
        sql += vbCrLf & "            ,ContoA"
        sql += vbCrLf & "            ,SottocontoA"
        sql += vbCrLf & "            ,NomeContoA"
        sql += vbCrLf & "            ,NomePdCA"
        sql += vbCrLf & "            ,IdEconA"
        sql += vbCrLf & "            ,IDGruppoA"
        sql += vbCrLf & "            ,IDContoA"
        sql += vbCrLf & "            ,IDProgettoA"
        sql += vbCrLf & "            ,IDContoPrA"
        sql += vbCrLf & "            ,BudgetItemA"
        sql += vbCrLf & "            ,DettagliA"
        sql += vbCrLf & "            ,SaldoA"
        sql += vbCrLf & "            ,SaldoPrA"
        sql += vbCrLf & "            ,SaldoCurrA"
        sql += vbCrLf & "            ,SaldoCurrPrA"
        sql += vbCrLf & "           )"
        sql += vbCrLf & " SELECT"
        sql += vbCrLf & "            IsoValuta"
        sql += vbCrLf & "            ,Inizio"
        sql += vbCrLf & "            ,Fine"
        sql += vbCrLf & "            ,Area"
        sql += vbCrLf & "            ,Progetto"
        sql += vbCrLf & "            ,Ordine"
        sql += vbCrLf & "            ,IdAreaBil"
        sql += vbCrLf & "            ,IdModello"
        sql += vbCrLf & "            ,Id"
        sql += vbCrLf & "            ,IdQuadro"
        sql += vbCrLf & "            ,IdGruppi"
        sql += vbCrLf & "            ,IdGruppiR"
        sql += vbCrLf & "            ,Mastro"
        sql += vbCrLf & "            ,Conto"
        sql += vbCrLf & "            ,Sottoconto"
        sql += vbCrLf & "            ,NomeConto"
        sql += vbCrLf & "            ,NomePdC"
        sql += vbCrLf & "            ,IdEcon"
        sql += vbCrLf & "            ,IDGruppo"
        sql += vbCrLf & "            ,IDConto"
        sql += vbCrLf & "            ,IDProgetto"
        sql += vbCrLf & "            ,IDContoPr"
        sql += vbCrLf & "            ,BudgetItem"
        sql += vbCrLf & "            ,Dettagli"
        sql += vbCrLf & "            ,Saldo"
        sql += vbCrLf & "            ,SaldoPr"
        sql += vbCrLf & "            ,SaldoCurr"
        sql += vbCrLf & "            ,SaldoCurrPr"

        sql += vbCrLf & " FROM StampaBilLocale"

        sql += vbCrLf & " WHERE"
        sql += vbCrLf & "            IdAreaBil =  " & I
        sql += vbCrLf & " AND"
        sql += vbCrLf & "            IdQuadro =  " & C_quadro
        cn.Execute(sql)

        Exit Sub
' As in CaricaDareBilLocale, a failed INSERT is reported, passed to SalvaInTxtComando and not
' retried.
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        Resume Next
    End Sub


End Module
