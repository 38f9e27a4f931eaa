' Builds SQL text for ledger reports and runs it against the connection cn. The ledger table's
' name comes from the shared NomeContabilità, which falls back to Partitadoppia when unset, and is
' spliced into the query as plain text. CreaVistaSaldiLiquidi drops and recreates a database view.
' The three Elabora_ subs build their query in the shared sql string and open it into the shared
' recordset rrcd1, which the caller reads afterwards. Project, currency and name-range filters
' come from shared module-level variables, so they must be set before the call.
Imports System.Diagnostics.Process
Imports System.Text.RegularExpressions

Module Saldimastri
    ''' <summary>
    ''' Recreates the view EstrazioneSaldiCassa. The view sums net balances per account group,
    ''' account, currency, month, year, project and the two site columns. It keeps only macro group
    ''' 3 and group codes that start with C.IV.
    ''' </summary>
    Public Sub CreaVistaSaldiLiquidi()
        ' Errors are ignored here so that dropping a view that does not yet exist does not stop
        ' the sub. The drop must come first because creating a view under an existing name fails.
        On Error Resume Next
        sql = "drop view EstrazioneSaldiCassa"
        EseguiSqlComm(sql)
        ' The table name goes into the SQL unquoted, so it must be a valid table identifier.
        If IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If

        sql = "create view EstrazioneSaldiCassa as ("
        sql = sql & vbCrLf & "SELECT "
        ' SQL Server rejects ORDER BY inside a view definition unless TOP is present, and TOP 100
        ' PERCENT satisfies that rule without dropping rows.
        sql = sql & vbCrLf & " TOP 100 PERCENT "
        sql = sql & vbCrLf & " GruppiCogeRiclCee.IdCodice, "
        sql = sql & vbCrLf & " GruppiCogeRiclCee.IDMacroContiCoge, "
        sql = sql & vbCrLf & " GruppiCogeRiclCee.Conto, "
        sql = sql & vbCrLf & " conti.NomeConto,"
        sql = sql & vbCrLf & " conti.IdGruppi, "
        sql = sql & vbCrLf & " valute.descrizione, "
        ' Each row adds its deposits minus its withdrawals. For example, rows (100 in, 0 out) and
        ' (30 in, 20 out) give Saldo 110.00. SaldoEuro does the same with the euro columns, and
        ' both results are rounded to two decimals.
        sql = sql & vbCrLf & " cast(SUM(" & NomeContabilità & ".ImportoDepositi-" & NomeContabilità & ".ImportoPrelievi) AS decimal(18, 2))" & " AS Saldo, "
        sql = sql & vbCrLf & " cast(SUM(" & NomeContabilità & ".EuroDepositi-" & NomeContabilità & ".EuroPrelievi) AS decimal(18, 2))" & " AS SaldoEuro, "
        sql = sql & vbCrLf & " MONTH(" & NomeContabilità & ".DataTransazione) AS Mese,"
        sql = sql & vbCrLf & " YEAR(" & NomeContabilità & ".DataTransazione) AS Anno, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".IdProgetto, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".IdSedeCompetenza,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".idSedeAmm"
        sql = sql & vbCrLf & " FROM  "
        sql = sql & vbCrLf & "        GruppiCogeRiclCee "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " conti ON GruppiCogeRiclCee.IdCodice = conti.IdGruppi "
        sql = sql & vbCrLf & " AND GruppiCogeRiclCee.IDMacroContiCoge = conti.IdMacro "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " " & NomeContabilità & " ON conti.IdConto = " & NomeContabilità & ".IDConto"
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " valute ON valute.Id = " & NomeContabilità & ".IDValuta"
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & " GruppiCogeRiclCee.IdCodice, "
        sql = sql & vbCrLf & " GruppiCogeRiclCee.IDMacroContiCoge, "
        sql = sql & vbCrLf & " GruppiCogeRiclCee.Conto, "
        sql = sql & vbCrLf & " conti.NomeConto,"
        sql = sql & vbCrLf & " conti.IdGruppi,"
        sql = sql & vbCrLf & "  MONTH(" & NomeContabilità & ".DataTransazione), "
        sql = sql & vbCrLf & " YEAR(" & NomeContabilità & ".DataTransazione), "
        sql = sql & vbCrLf & " " & NomeContabilità & ".IdProgetto,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".IdSedeCompetenza , "
        sql = sql & vbCrLf & " valute.descrizione, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".idSedeAmm"
        ' Both HAVING conditions test grouped columns, so they filter the same rows a WHERE clause
        ' would.
        sql = sql & vbCrLf & " HAVING   "
        sql = sql & vbCrLf & "    (GruppiCogeRiclCee.IDMacroContiCoge = 3) "
        ' The pattern matches any code starting with C.IV., for example C.IV.1 or C.IV.2.
        sql = sql & vbCrLf & " AND (GruppiCogeRiclCee.IdCodice LIKE N'C.IV.%')"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " GruppiCogeRiclCee.IdCodice, "
        sql = sql & vbCrLf & " GruppiCogeRiclCee.IDMacroContiCoge, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".IdProgetto,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".IdSedeCompetenza ,"
        sql = sql & vbCrLf & "  " & NomeContabilità & ".idSedeAmm"
        sql = sql & vbCrLf & ")"

        ' From here on a failure is shown in a message box, unlike the drop above, which fails
        ' silently.
        On Error GoTo L0
        EseguiSqlComm(sql)
        Exit Sub
L0:
        MsgBox(Err().Description)
    End Sub


    ''' <summary>
    ''' Opens into rrcd1 one row for each movement tied to a contact between DateStart and DateEnd,
    ''' named by company. Unless DataComodo equals DateStart, it adds one summed carry-forward row
    ''' per contact, group, currency and project. That row covers the movements from DataComodo up
    ''' to DateStart. Every parameter is ByRef, so the caller sees any change made to DataComodo.
    ''' </summary>
    Public Sub Elabora_Mastri_Fornitori(ByRef DataComodo As Date, ByRef DateStart As Date, ByRef DateEnd As Date, Optional ByRef Excl As Boolean = False, Optional ByRef C_TipoAnagrafe As Double = 0)


        ' A DataComodo later than DateStart is replaced by F_DataInizioContab(DateStart), and the
        ' new value is written back to the caller's variable.
        If DataComodo > DateStart Then
            'se la data di inizio del dettaglio
            'è successiva al primo dell'inizio contabilità
            'si prende
            DataComodo = F_DataInizioContab(DateStart)
        End If

        If IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If

        sql = ""
        If IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If

        sql = ""
        ' The first SELECT lists one row per movement. Any UNION part must give its columns in the
        ' same order.
        sql = " SELECT  "
        sql = sql & vbCrLf & "gruppicoge.Category,"
        sql = sql & vbCrLf & "gruppicoge.Number, "
        sql = sql & vbCrLf & "gruppicoge.Number1, "
        sql = sql & vbCrLf & "gruppicoge.BudgetItem,"
        sql = sql & vbCrLf & "gruppicoge.Gruppi, "
        sql = sql & vbCrLf & "gruppicoge.Sottogruppi,"
        sql = sql & vbCrLf & "contatti.nomesocietà as dettagli, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".DataTransazione, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".NumeroTransazione,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".Description, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".Ref_Nr, "
        sql = sql & vbCrLf & "  Valute.Descrizione, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".ImportoDepositi,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".ImportoPrelievi,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".EuroDepositi,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".EuroPrelievi, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".Spunta, "
        sql = sql & vbCrLf & "progetti.TitoloBreve,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".IdProgetto, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".SezIva,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".TipoIva, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".NumeroFattura,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".NumerofatturaAcquisto, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".DataFattura,"
        sql = sql & vbCrLf & "gruppicoge.idgruppi"
        sql = sql & vbCrLf & "," & NomeContabilità & ".idtransazione"
        sql = sql & vbCrLf & ", " & NomeContabilità & ".idcontatto "
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " gruppicoge "
        sql = sql & vbCrLf & " INNER JOIN " & NomeContabilità & ""
        sql = sql & vbCrLf & " ON gruppicoge.IDGruppo = " & NomeContabilità & ".idgruppo "
        sql = sql & vbCrLf & " INNER JOIN contatti"
        sql = sql & vbCrLf & " ON contatti.IDcontatto = " & NomeContabilità & ".idcontatto "
        sql = sql & vbCrLf & " INNER JOIN progetti "
        sql = sql & vbCrLf & " ON " & NomeContabilità & ".IdProgetto = progetti.ID "
        sql = sql & vbCrLf & " LEFT JOIN valute"
        sql = sql & vbCrLf & " ON " & NomeContabilità & ".IDValuta = valute.id "

        sql = sql & vbCrLf & " WHERE"
        ' BETWEEN includes both ends. StringaData turns each date into the literal used in the
        ' SQL.
        sql = sql & vbCrLf & " (" & NomeContabilità & ".DataTransazione BETWEEN " & StringaData(DateStart)
        sql = sql & vbCrLf & " AND " & StringaData(DateEnd) & ")"
        sql = sql & vbCrLf & " AND "
        sql = sql & vbCrLf & " ( "
        ' This keeps only movements linked to a contact. Elabora_Mastri_Dettagli selects the
        ' opposite set.
        sql = sql & vbCrLf & " " & NomeContabilità & ".idcontatto >0)"

        ' The shared project and currency IDs are appended as bare numbers, and only when IsNt
        ' reports them as set.
        If Not IsNt(Id_Progetto) Then
            sql = sql & vbCrLf & " AND "
            sql = sql & vbCrLf & " (" & NomeContabilità & ".IdProgetto = " & Id_Progetto
            sql = sql & vbCrLf & ") "
        End If

        If Not IsNt(Id_Valuta) Then
            sql = sql & vbCrLf & " AND"
            sql = sql & vbCrLf & " (" & NomeContabilità & ".IdValuta = " & Id_Valuta
            sql = sql & vbCrLf & ")"
        End If

        ' C_TipoAnagrafe defaults to 0. The contact-type filter is added only when IsNt does not
        ' treat the value as unset.
        If Not IsNt(C_TipoAnagrafe) Then
            sql = sql & vbCrLf & " And "
            sql = sql & vbCrLf & " contatti.idtipoanagrafica=" & C_TipoAnagrafe

        End If

        ' This limits rows to company names between ContoInizio and ContoFine. A missing end
        ' copies the start, which selects a single name. Reversed bounds are swapped using Stringa
        ' as a temporary, so Zeta and Alfa become BETWEEN Alfa AND Zeta. The swap writes back to
        ' the shared variables.
        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then
                ContoFine = ContoInizio
            End If
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
            sql = sql & vbCrLf & " AND "

            sql = sql & vbCrLf & " (contatti.nomesocietà BETWEEN N'"
            ' Single quotes are doubled so that a name such as L'Ape becomes L''Ape inside the
            ' literal.
            sql = sql & Replace(ContoInizio, "'", "''") & "'"
            sql = sql & vbCrLf & " AND N'"
            sql = sql & Replace(ContoFine, "'", "''") & "'"
            sql = sql & vbCrLf & " ) "
        End If

        '********************************************
        '********************************************
        '*** crea il saldo fittizio iniziale aprbilancio
        If DateStart = DataComodo Then GoTo LS
        ' Carry-forward part of the query. Each summed row is dated DateStart and described as a
        ' carry-over from the previous period. Constants fill the per-movement columns, such as
        ' transaction number, reference, tick flag and VAT fields, so the columns line up with the
        ' first SELECT. The GoTo above skips this whole part when DateStart equals DataComodo.
        sql = sql & vbCrLf & "union SELECT  "
        sql = sql & vbCrLf & "gruppicoge.Category,"
        sql = sql & vbCrLf & "gruppicoge.Number, "
        sql = sql & vbCrLf & "gruppicoge.Number1, "
        sql = sql & vbCrLf & "gruppicoge.BudgetItem,"
        sql = sql & vbCrLf & "gruppicoge.Gruppi, "
        sql = sql & vbCrLf & "gruppicoge.Sottogruppi,"
        sql = sql & vbCrLf & "contatti.nomesocietà, "
        sql = sql & vbCrLf & "" & StringaData(DateStart) & ", "
        sql = sql & vbCrLf & "" & StringaData(DateStart) & ", "
        sql = sql & vbCrLf & " 0 , "
        sql = sql & vbCrLf & " 'Riporto dal periodo precedente',"
        sql = sql & vbCrLf & "'', "
        sql = sql & vbCrLf & " Valute.Descrizione, "
        sql = sql & vbCrLf & " Sum(" & NomeContabilità & ".ImportoDepositi) ,"
        sql = sql & vbCrLf & " Sum(" & NomeContabilità & ".ImportoPrelievi) ,"
        sql = sql & vbCrLf & " Sum(" & NomeContabilità & ".EuroDepositi) ,"
        sql = sql & vbCrLf & " Sum(" & NomeContabilità & ".EuroPrelievi) ,"
        sql = sql & vbCrLf & " 0 , "
        sql = sql & vbCrLf & "progetti.TitoloBreve,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".IdProgetto, "
        sql = sql & vbCrLf & " 0 ,"
        sql = sql & vbCrLf & "''  , "
        sql = sql & vbCrLf & " 0 ,"
        sql = sql & vbCrLf & "'', "
        sql = sql & vbCrLf & " '',"
        sql = sql & vbCrLf & "gruppicoge.idgruppi,"
        sql = sql & vbCrLf & ", 0 ,0"
        sql = sql & vbCrLf & ", " & NomeContabilità & ".idcontatto "
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " gruppicoge "
        sql = sql & vbCrLf & " INNER JOIN " & NomeContabilità & ""
        sql = sql & vbCrLf & " ON gruppicoge.IDGruppo = " & NomeContabilità & ".idgruppo "
        sql = sql & vbCrLf & " INNER JOIN contatti"
        sql = sql & vbCrLf & " ON contatti.IDcontatto = " & NomeContabilità & ".idcontatto "
        ' Unlike the first SELECT, projects and currencies are left-joined here. Movements with no
        ' matching project or currency still count toward the carried total.
        sql = sql & vbCrLf & " left JOIN progetti "
        sql = sql & vbCrLf & " ON " & NomeContabilità & ".IdProgetto = progetti.ID "
        sql = sql & vbCrLf & " left JOIN valute"
        sql = sql & vbCrLf & " ON " & NomeContabilità & ".IDValuta = valute.id "

        sql = sql & vbCrLf & " WHERE"
        ' The range runs from DataComodo up to the bound that MaggioreStringaData returns for
        ' DateStart.
        sql = sql & vbCrLf & " (" & NomeContabilità & ".DataTransazione between  " & StringaData(DataComodo) & " and " & MaggioreStringaData(DateStart)
        sql = sql & vbCrLf & ")"
        sql = sql & vbCrLf & " AND "
        sql = sql & vbCrLf & " ( "
        sql = sql & vbCrLf & " " & NomeContabilità & ".idcontatto >0)"

        If Not IsNt(Id_Progetto) Then
            sql = sql & vbCrLf & " AND "
            sql = sql & vbCrLf & " (" & NomeContabilità & ".IdProgetto = " & Id_Progetto
            sql = sql & vbCrLf & ") "
        End If

        If Not IsNt(C_TipoAnagrafe) Then
            sql = sql & vbCrLf & " And "
            sql = sql & vbCrLf & " contatti.idtipoanagrafica=" & C_TipoAnagrafe
        End If

        If Not IsNt(Id_Valuta) Then
            sql = sql & vbCrLf & " AND"
            sql = sql & vbCrLf & " (" & NomeContabilità & ".IdValuta = " & Id_Valuta
            sql = sql & vbCrLf & ")"
        End If

        ' The name range is normalized again. Because the first block already wrote the swapped
        ' values back, this swap no longer fires.
        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then
                ContoFine = ContoInizio
            End If
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
            sql = sql & vbCrLf & " AND "
            sql = sql & vbCrLf & " (contatti.nomesocietà BETWEEN N'"
            sql = sql & Replace(ContoInizio, "'", "''") & "'"
            sql = sql & vbCrLf & " AND N'"
            sql = sql & Replace(ContoFine, "'", "''") & "'"
            sql = sql & vbCrLf & " ) "
        End If
        '*** TOLTO da= And B.idtipoconto = " & C_conto PER EVITARE LA DOPPIA COMPARSA NEL CASO DI IN PARTITA DOPPIA DOPPIO GRUPPO
        '*** DOVE QUESTO DOPPIO GRUPPO FOSSE UNO DI QUELLI DI CHIUSURA COSI' PRIMA NON CATTURAVA IL GRUPPO COMPAGNO
        If Not IsNt(Id_Progetto) Then
            sql = sql & vbCrLf & " AND "
            sql = sql & vbCrLf & " (" & NomeContabilità & ".IdProgetto = " & Id_Progetto
            sql = sql & vbCrLf & ") "
        End If

        ' When Excl is set, the carry-forward drops every movement whose transaction number and
        ' site also appear in a row posted to either closing group. Those groups come from
        ' Id_GruppoChiusuraE and Id_GruppoChiusuraP.
        If Excl = True Then
            sql = sql & vbCrLf & " and (NOT EXISTS"
            sql = sql & vbCrLf & " (SELECT idconto FROM  " & NomeContabilità & " AS B "
            sql = sql & vbCrLf & "  WHERE"
            sql = sql & vbCrLf & " B.NumeroTransazione = " & NomeContabilità & ".NumeroTransazione"
            sql = sql & vbCrLf & " and B.idsede = " & NomeContabilità & ".idsede"
            sql = sql & vbCrLf & " and ("
            sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE()
            sql = sql & vbCrLf & " or"
            sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP()
            sql = sql & vbCrLf & " )))"
        End If
        ' Grouping turns the Sum columns into one total per company, group, currency and project.
        sql = sql & vbCrLf & " group by "
        sql = sql & vbCrLf & "gruppicoge.Category,"
        sql = sql & vbCrLf & "gruppicoge.Number, "
        sql = sql & vbCrLf & "gruppicoge.Number1, "
        sql = sql & vbCrLf & "gruppicoge.BudgetItem,"
        sql = sql & vbCrLf & "gruppicoge.Gruppi, "
        sql = sql & vbCrLf & "gruppicoge.Sottogruppi,"
        sql = sql & vbCrLf & "contatti.nomesocietà"
        sql = sql & vbCrLf & " , B.città"
        sql = sql & vbCrLf & ",  Valute.Descrizione "
        sql = sql & vbCrLf & ", progetti.TitoloBreve"

        sql = sql & vbCrLf & ", " & NomeContabilità & ".IdProgetto "
        sql = sql & vbCrLf & ", gruppicoge.idgruppi"
        sql = sql & vbCrLf & ", " & NomeContabilità & ".idcontatto "

' Both paths end here. When the UNION is present, ORDER BY sorts the combined result, so
' carry-forward rows fall among the detail rows by name and date.
LS:
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & ", gruppicoge.BudgetItem,contatti.nomesocietà,"
        sql = sql & vbCrLf & "" & NomeContabilità & ".DataTransazione, "
        sql = sql & vbCrLf & "" & NomeContabilità & ".numeroTransazione "

        On Error GoTo L0
        ' ErrOpen is cleared before the open so the caller can test it afterwards. On failure the
        ' L0 block sets it, shows the error text and calls Close_rrcd.
        ErrOpen = False
        ' The recordset opens with a keyset cursor and pessimistic locking on the shared
        ' connection cn.
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Exit Sub
L0:
        ErrOpen = True
        MsgBox(Err().Description)
        Close_rrcd()
    End Sub

    ''' <summary>
    ''' Opens into rrcd1 the movements in the date range that are not tied to a contact. Each row is
    ''' labelled with the group's dettagli field and sorted by balance-sheet macro order from
    ''' OrdineBilancio, then by group, item, detail, project and date. The inner joins drop
    ''' movements that lack a matching project, currency or OrdineBilancio row.
    ''' </summary>
    Public Sub Elabora_Mastri_Dettagli(ByRef DateStart As Date, ByRef DateEnd As Date)
        sql = ""
        If IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If

        sql = sql & vbCrLf & " SELECT  "
        sql = sql & vbCrLf & "gruppicoge.Category,"
        sql = sql & vbCrLf & "gruppicoge.Number, "
        sql = sql & vbCrLf & "gruppicoge.Number1, "
        sql = sql & vbCrLf & "gruppicoge.BudgetItem,"
        sql = sql & vbCrLf & "gruppicoge.Gruppi, "
        sql = sql & vbCrLf & "gruppicoge.Sottogruppi,"
        sql = sql & vbCrLf & "gruppicoge.dettagli as dettagli, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".DataTransazione, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".NumeroTransazione,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".Description, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".Ref_Nr, "
        sql = sql & vbCrLf & "  Valute.Descrizione, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".ImportoDepositi,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".ImportoPrelievi,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".EuroDepositi,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".EuroPrelievi, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".Spunta, "
        sql = sql & vbCrLf & "progetti.TitoloBreve,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".IdProgetto, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".SezIva,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".TipoIva, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".NumeroFattura,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".NumerofatturaAcquisto, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".DataFattura,"
        sql = sql & vbCrLf & "gruppicoge.idgruppo,"
        sql = sql & vbCrLf & "OrdineBilancio.IDMacro, "
        sql = sql & vbCrLf & " gruppicoge.idgruppi"
        sql = sql & vbCrLf & "," & NomeContabilità & ".idtransazione"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " gruppicoge "
        sql = sql & vbCrLf & " INNER JOIN " & NomeContabilità & ""
        sql = sql & vbCrLf & " ON gruppicoge.IDGruppo = " & NomeContabilità & ".idgruppo "
        sql = sql & vbCrLf & " INNER JOIN progetti "
        sql = sql & vbCrLf & " ON " & NomeContabilità & ".IdProgetto = progetti.ID "
        sql = sql & vbCrLf & " INNER JOIN valute"
        sql = sql & vbCrLf & " ON " & NomeContabilità & ".IDValuta = valute.id "
        sql = sql & vbCrLf & " INNER JOIN OrdineBilancio "
        sql = sql & vbCrLf & " ON GruppiCoGe.IDMacro = OrdineBilancio.IDMacroContiCoge"
        sql = sql & vbCrLf & " WHERE"

        sql = sql & vbCrLf & " (" & NomeContabilità & ".DataTransazione BETWEEN " & StringaData(DateStart)
        sql = sql & vbCrLf & "  AND " & StringaData(DateEnd) & ")"

        sql = sql & vbCrLf & " AND not "
        ' Under SQL three-valued logic, NOT applied to a null comparison is still unknown. So rows
        ' whose idcontatto is null are excluded as well as those above zero.
        sql = sql & vbCrLf & " (" & NomeContabilità & ".idcontatto >0)"

        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " OrdineBilancio.IDMacro, "
        sql = sql & vbCrLf & "gruppicoge.idgruppi,"
        sql = sql & vbCrLf & "gruppicoge.BudgetItem,"
        sql = sql & vbCrLf & "gruppicoge.dettagli, "
        sql = sql & vbCrLf & "progetti.TitoloBreve,"
        sql = sql & vbCrLf & "" & NomeContabilità & ".DataTransazione "

        ' L0 holds no statements, so a failed open ends the sub with no message, and ErrOpen is
        ' left unchanged.
        On Error GoTo L0
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Lists every contact-linked movement in the date range, optionally limited to one contact
    ''' type. It ignores the shared project, currency and name-range filters and adds no
    ''' carry-forward row. Results are sorted by group, contact type, item, company name and date.
    ''' </summary>
    Public Sub Elabora_Fornitori_Dettagli(ByRef DateStart As Date, ByRef DateEnd As Date, Optional ByRef C_TipoAnagrafe As Double = 0)

        If IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If

        sql = ""
        sql = sql & vbCrLf & " SELECT  "
        sql = sql & vbCrLf & " gruppicoge.Category,"
        sql = sql & vbCrLf & " gruppicoge.Number, "
        sql = sql & vbCrLf & " gruppicoge.Number1, "
        sql = sql & vbCrLf & " gruppicoge.BudgetItem,"
        sql = sql & vbCrLf & " gruppicoge.Gruppi, "
        sql = sql & vbCrLf & " gruppicoge.Sottogruppi,"
        sql = sql & vbCrLf & " contatti.nomesocietà as dettagli, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".DataTransazione, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".NumeroTransazione,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".Description, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".Ref_Nr, "
        sql = sql & vbCrLf & " Valute.Descrizione, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".ImportoDepositi,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".ImportoPrelievi,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".EuroDepositi,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".EuroPrelievi, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".Spunta, "
        sql = sql & vbCrLf & " progetti.TitoloBreve,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".IdProgetto, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".SezIva,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".TipoIva, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".NumeroFattura,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".NumerofatturaAcquisto, "
        sql = sql & vbCrLf & " " & NomeContabilità & ".DataFattura,"
        sql = sql & vbCrLf & " gruppicoge.idgruppi,"
        sql = sql & vbCrLf & " contatti.idcontatto,"
        sql = sql & vbCrLf & " contatti.IdTipoAnagrafica "
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " gruppicoge "
        sql = sql & vbCrLf & " INNER JOIN " & NomeContabilità & ""
        sql = sql & vbCrLf & " ON gruppicoge.IDGruppo = " & NomeContabilità & ".idgruppo "
        sql = sql & vbCrLf & " INNER JOIN contatti"
        sql = sql & vbCrLf & " ON contatti.IDcontatto = " & NomeContabilità & ".idcontatto "
        sql = sql & vbCrLf & " INNER JOIN progetti "
        sql = sql & vbCrLf & " ON " & NomeContabilità & ".IdProgetto = progetti.ID "
        sql = sql & vbCrLf & " INNER JOIN valute"
        sql = sql & vbCrLf & " ON " & NomeContabilità & ".IDValuta = valute.id "
        sql = sql & vbCrLf & " WHERE"

        ' The dates are written inline with CONVERT style 102 rather than through StringaData.
        ' Year, month and day are joined with hyphens and are not zero-padded.
        sql = sql & vbCrLf & " (" & NomeContabilità & ".DataTransazione BETWEEN CONVERT(DATETIME, '"
        sql = sql & Year(DateStart) & "-" & Month(DateStart) & "-" & DateAndTime.Day(DateStart)
        sql = sql & vbCrLf & " ', 102) AND CONVERT(DATETIME, '"
        sql = sql & Year(DateEnd) & "-" & Month(DateEnd) & "-" & DateAndTime.Day(DateEnd)
        sql = sql & vbCrLf & " ', 102))"


        sql = sql & vbCrLf & " AND "
        sql = sql & vbCrLf & " ( "
        sql = sql & vbCrLf & " " & NomeContabilità & ".idcontatto >0)"

        ' As in Elabora_Mastri_Fornitori, the contact-type filter is added only when IsNt reports
        ' C_TipoAnagrafe as set.
        If Not IsNt(C_TipoAnagrafe) Then
            sql = sql & vbCrLf & " And "
            sql = sql & vbCrLf & " contatti.idtipoanagrafica=" & C_TipoAnagrafe

        End If


        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " gruppicoge.idgruppi,"
        sql = sql & vbCrLf & " contatti.IdTipoAnagrafica, "
        sql = sql & vbCrLf & " gruppicoge.BudgetItem,contatti.nomesocietà,"
        sql = sql & vbCrLf & " " & NomeContabilità & ".DataTransazione "
        ' There is no error handler here, so a failed open raises to the caller.
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
    End Sub

End Module
