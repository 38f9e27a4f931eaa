' Computes per-project and per-area totals for the receipt printout from the ledger and from
' EstrazioneQuoteBudget, each function building one SQL statement in Ssql, opening it on a
' recordset taken from rc over cn, and reading the single Totale column. Ledger functions sum
' AvereRendiconto-DareRendiconto, or the reverse, over chosen accounts and can be limited to one
' year. Most of them also drop whole transactions that contain a row in the closing groups, and
' some also the opening group, matching rows by numerotransazione and idsede. The functions read
' S_Unione, the Stringa_Unione texts and NomeContabilità from outside rather than taking them as
' parameters, and Ssql is rebuilt from scratch on each call. Each result starts at 0 and is
' overwritten only when the query returns a row and IsNt does not hold for its Totale.
Imports ADODB
Partial Module StampaRicevuta

    ''' <summary>
    ''' Returns the credit-minus-debit balance of the Id_PatrApportoCParte account for one project:
    ''' rows with Avere 1000 and Dare 200, plus Avere 0 and Dare 300, give 1000-200+0-300 = 500.
    ''' </summary>
    Public Function F_FondoCParte(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        F_FondoCParte = 0
        If IsNt(C_Progetto) = True Then Exit Function
        Dim Rs As Recordset

        Rs = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM( AvereRendiconto-DareRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & " WHERE  "

        Ssql = Ssql & " (idconto= " & Funzioni_leggi_conto_fornitori.Id_PatrApportoCParte & ")"
        Ssql = Ssql & " and "
        Ssql = Ssql & " ("
        Ssql = Ssql & " IdProgetto = " & C_Progetto

        ' Stringa_Unione is appended before the closing parenthesis, so whatever condition it adds
        ' is grouped with the IdProgetto test instead of being ANDed with the account test on its
        ' own.
        If S_Unione = True Then Ssql = Ssql & Stringa_Unione
        Ssql = Ssql & " )"

        ' The closing-group exclusion is added only together with the year filter; with no year
        ' selected, rows of closing transactions stay in the sum.
        If IsNt(Anno) = False Then
            Ssql = Ssql & "  and year(datatransazione) = " & Anno

            Ssql = Ssql & " and     "
            ' NOT EXISTS drops each row whose transaction (same numerotransazione and idsede) has
            ' any row in the NomeContabilità table in either closing group, so closing entries do
            ' not count toward the year.
            Ssql = Ssql & " (NOT EXISTS"
            Ssql = Ssql & " (SELECT    Z.idconto"
            Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
            Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
            Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraE
            Ssql = Ssql & " or"
            Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraP

            Ssql = Ssql & " ))) "
        End If

        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        ' EOF alone does not cover the empty case: SUM over no matching rows still returns one
        ' row, with a NULL Totale.
        If Rs.EOF = False Then
            If IsNt(Rs("Totale").Value) = False Then
                F_FondoCParte = Rs("Totale").Value
            End If
        End If
        ' The recordset is closed and released after a successful read; an error from Open or the
        ' read goes straight to the caller, since this function sets no handler.
        Rs.Close()
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Same computation as F_FondoCParte, but over Id_PatrApportoONG and Id_PatrApportoPrivati
    ''' together, whose balances are added in one SUM.
    ''' </summary>
    Public Function F_FondoONG(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        F_FondoONG = 0
        If IsNt(C_Progetto) = True Then Exit Function
        Dim Rs As Recordset

        Rs = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM( AvereRendiconto-DareRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & " WHERE  "

        ' The OR between the two accounts is kept in parentheses; without them the AND conditions
        ' that follow would bind only to the second account.
        Ssql = Ssql & " (idconto= " & Funzioni_leggi_conto_fornitori.Id_PatrApportoONG & " or idconto = " & Funzioni_leggi_conto_fornitori.Id_PatrApportoPrivati & ")"
        Ssql = Ssql & " and "
        Ssql = Ssql & " ("
        Ssql = Ssql & " IdProgetto = " & C_Progetto

        If S_Unione = True Then Ssql = Ssql & Stringa_Unione
        Ssql = Ssql & " )"

        ' As in F_FondoCParte, closing transactions are excluded only when a year is filtered.
        If IsNt(Anno) = False Then
            Ssql = Ssql & "  and year(datatransazione) = " & Anno

            Ssql = Ssql & " and     "
            Ssql = Ssql & " (NOT EXISTS"
            Ssql = Ssql & " (SELECT    Z.idconto"
            Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
            Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
            Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraE
            Ssql = Ssql & " or"
            Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraP

            Ssql = Ssql & " ))) "
        End If

        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        If Rs.EOF = False Then
            If IsNt(Rs("Totale").Value) = False Then
                F_FondoONG = Rs("Totale").Value
            End If
        End If
        Rs.Close()
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Same computation over the single Id_PatrApportoTerzi account.
    ''' </summary>
    Public Function F_FondoAltri(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        F_FondoAltri = 0
        If IsNt(C_Progetto) = True Then Exit Function
        Dim Rs As Recordset

        Rs = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM( AvereRendiconto-DareRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & " WHERE  "

        Ssql = Ssql & " (idconto= " & Funzioni_leggi_conto_fornitori.Id_PatrApportoTerzi & ")"
        Ssql = Ssql & " and "
        Ssql = Ssql & " ("
        Ssql = Ssql & " IdProgetto = " & C_Progetto

        If S_Unione = True Then Ssql = Ssql & Stringa_Unione
        Ssql = Ssql & " )"

        If IsNt(Anno) = False Then
            Ssql = Ssql & "  and year(datatransazione) = " & Anno

            Ssql = Ssql & " and     "
            Ssql = Ssql & " (NOT EXISTS"
            Ssql = Ssql & " (SELECT    Z.idconto"
            Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
            Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
            Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraE
            Ssql = Ssql & " or"
            Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraP

            Ssql = Ssql & " ))) "
        End If

        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        If Rs.EOF = False Then
            If IsNt(Rs("Totale").Value) = False Then
                F_FondoAltri = Rs("Totale").Value
            End If
        End If
        Rs.Close()
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Uses the same accounts as F_FondoONG but applies the transaction exclusion whether or not a
    ''' year is given, and also excludes transactions holding an Id_GruppoApertura row, so opening
    ''' rows never count here, while F_FondoONG with a year keeps them.
    ''' </summary>
    Public Function F_IncrementoFondoOng(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        F_IncrementoFondoOng = 0
        If IsNt(C_Progetto) = True Then Exit Function
        Dim Rs As Recordset

        Rs = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM( AvereRendiconto-DareRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & " WHERE  "

        Ssql = Ssql & " (idconto= " & Funzioni_leggi_conto_fornitori.Id_PatrApportoONG & " or idconto = " & Funzioni_leggi_conto_fornitori.Id_PatrApportoPrivati & ")"
        Ssql = Ssql & " and "
        Ssql = Ssql & " ("
        Ssql = Ssql & " IdProgetto = " & C_Progetto

        If S_Unione = True Then Ssql = Ssql & Stringa_Unione
        Ssql = Ssql & " )"

        If IsNt(Anno) = False Then
            Ssql = Ssql & "  and year(datatransazione) = " & Anno
        End If

        ' This sits outside the year test, so the exclusion applies even when no year is selected.
        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraE
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraP
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura


        Ssql = Ssql & " ))) "


        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        If Rs.EOF = False Then
            If IsNt(Rs("Totale").Value) = False Then
                F_IncrementoFondoOng = Rs("Totale").Value
            End If
        End If
        Rs.Close()
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Counterpart of F_IncrementoFondoOng for Id_PatrApportoTerzi, with the same exclusion of
    ''' opening and closing transactions regardless of year.
    ''' </summary>
    Public Function F_IncrementoFondoAltri(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        F_IncrementoFondoAltri = 0
        If IsNt(C_Progetto) = True Then Exit Function
        Dim Rs As Recordset

        Rs = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM( AvereRendiconto-DareRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & " WHERE  "

        Ssql = Ssql & " (idconto= " & Funzioni_leggi_conto_fornitori.Id_PatrApportoTerzi & ")"
        Ssql = Ssql & " and "
        Ssql = Ssql & " ("
        Ssql = Ssql & " IdProgetto = " & C_Progetto

        If S_Unione = True Then Ssql = Ssql & Stringa_Unione
        Ssql = Ssql & " )"

        If IsNt(Anno) = False Then
            Ssql = Ssql & "  and year(datatransazione) = " & Anno
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraE
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraP
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura


        Ssql = Ssql & " ))) "


        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        If Rs.EOF = False Then
            If IsNt(Rs("Totale").Value) = False Then
                F_IncrementoFondoAltri = Rs("Totale").Value
            End If
        End If
        Rs.Close()
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Credit-minus-debit balance of Id_CreditiProgettiRealizzati for a project, with two different
    ''' filterings chosen by Nome_Azienda.
    ''' </summary>
    Public Function F_CreditiProgettiRealizzati(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        F_CreditiProgettiRealizzati = 0
        If IsNt(C_Progetto) = True Then Exit Function
        Dim Rs As Recordset

        Rs = rc

        Ssql = "SELECT "
        Ssql = Ssql & " SUM( AvereRendiconto-DareRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & " WHERE  "

        Ssql = Ssql & " (idconto= " & Funzioni_leggi_conto_fornitori.Id_CreditiProgettiRealizzati & ")"
        Ssql = Ssql & " and "
        Ssql = Ssql & " ("
        Ssql = Ssql & " IdProgetto = " & C_Progetto

        If S_Unione = True Then Ssql = Ssql & Stringa_Unione
        Ssql = Ssql & " )"

        ' When the lower-cased company name matches this pattern, only rows of transactions that
        ' also contain an Id_GruppoProventi row are kept, and the year filter becomes strictly
        ' earlier years: Anno N keeps N-1 and before, not N itself.
        If LCase(Nome_Azienda) Like "*evdarex*" Then
            Ssql = Ssql & " and      "
            Ssql = Ssql & " ( EXISTS"
            Ssql = Ssql & " (SELECT    Z.idconto"
            Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
            Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
            Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoProventi
            Ssql = Ssql & " ))) "
            If IsNt(Anno) = False Then
                Ssql = Ssql & "  and year(datatransazione) < " & Anno
            End If
        Else
            ' Otherwise only the exact year is kept, and no transaction is excluded by group.
            If IsNt(Anno) = False Then
                Ssql = Ssql & "  and year(datatransazione) = " & Anno
            End If

        End If


        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        If Rs.EOF = False Then
            If IsNt(Rs("Totale").Value) = False Then
                F_CreditiProgettiRealizzati = Rs("Totale").Value
            End If
        End If
        Rs.Close()
        Rs = Nothing
        ' For the matching company the sign is flipped after reading, so a query total of -250 is
        ' returned as 250; the pattern test is repeated because the query branch has already
        ' ended.
        If LCase(Nome_Azienda) Like "*evdarex*" Then
            F_CreditiProgettiRealizzati = F_CreditiProgettiRealizzati * -1
        End If

    End Function
    ''' <summary>
    ''' Debit-minus-credit total of a project's spending on the accounts listed in ContiForfait; the
    ''' inner join drops rows whose account is not in that table.
    ''' </summary>
    Public Function F_SpesoForfait(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        F_SpesoForfait = 0
        If IsNt(C_Progetto) = True Then Exit Function
        Dim Rs As Recordset

        Rs = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM( DareRendiconto-AvereRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & " inner join ContiForfait AS C on c.idconto = M.idconto"
        Ssql = Ssql & " where "

        Ssql = Ssql & " ("
        Ssql = Ssql & " idprogetto = " & C_Progetto

        ' This appends Stringa_UnioneP rather than the Stringa_Unione used by the other project
        ' functions.
        If S_Unione = True Then Ssql = Ssql & Stringa_UnioneP
        Ssql = Ssql & " )"

        If IsNt(Anno) = False Then
            Ssql = Ssql & "  and year(datatransazione) = " & Anno
        End If

        ' Opening and both closing groups are excluded here regardless of the year, as in the
        ' Incremento functions.
        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraE
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraP
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura

        Ssql = Ssql & " ))) "

        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        ' The query has no GROUP BY and so returns one row; accumulating over rows gives the same
        ' result for that single row.
        While Rs.EOF = False
            If IsNt(Rs("Totale").Value) = False Then
                F_SpesoForfait = F_SpesoForfait + Rs("Totale").Value
            End If
            Rs.MoveNext()
        End While
        Rs.Close()
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Sums budgeteuro for one IdAreaBil over rows with idprogetto above 101 and cofin 0 or NULL,
    ''' rounded to two decimals.
    ''' </summary>
    Public Function F_TotaleImponibileForfait(ByRef Area As Double, Optional ByRef Anno As Integer = 0) As Double
        F_TotaleImponibileForfait = 0
        Dim Rs As Recordset
        Rs = rc

        Ssql = "SELECT "
        Ssql = Ssql & " SUM( budgeteuro) as Totale from EstrazioneQuoteBudget "
        Ssql = Ssql & " where idprogetto > 101 and IdAreaBil = " & Area
        Ssql = Ssql & " and (cofin =0 or cofin is null)"

        ' The handler is set after the SQL text is built, so it covers only Open and the read.
        On Error GoTo Errore

        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If Rs.EOF = False Then
            If IsNt(Rs("Totale").Value) = False Then
                ' Math.Round defaults to rounding half to even: 10.125 becomes 10.12, not 10.13.
                F_TotaleImponibileForfait = Math.Round(Rs("Totale").Value, 2)
            End If
        End If
        Rs.Close()
        Rs = Nothing
        Exit Function
' The error is shown, the recordset is closed if it was left open, and the error is passed on
' to the caller.
Errore:
        MsgBox(Err.Description)
        If Rs.State <> ObjectStateEnum.adStateClosed Then Rs.Close()
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function
    ''' <summary>
    ''' Complement of F_TotaleImponibileForfait over the same area and idprogetto range: NOT (cofin
    ''' = 0 OR cofin IS NULL) is true only for a non-null, non-zero cofin. For rows of 500 with
    ''' cofin 0, 300 with cofin NULL and 200 with cofin 1, the two functions return 800 and 200.
    ''' </summary>
    Public Function F_TotaleImponibileForfaitCofin(ByRef Area As Double, Optional ByRef Anno As Integer = 0) As Double
        F_TotaleImponibileForfaitCofin = 0
        Dim Rs As Recordset
        Rs = rc

        Ssql = "SELECT "
        Ssql = Ssql & " SUM( budgeteuro) as Totale from EstrazioneQuoteBudget "
        Ssql = Ssql & " where idprogetto > 101 and IdAreaBil = " & Area
        Ssql = Ssql & " and not (cofin =0 or cofin is null)"

        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        If Rs.EOF = False Then
            If IsNt(Rs("Totale").Value) = False Then
                F_TotaleImponibileForfaitCofin = Math.Round(Rs("Totale").Value, 2)
            End If
        End If
        Rs.Close()
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Sums budgeteuro times quotaforfait over rows of the area with idprogetto above 101, whatever
    ''' their cofin.
    ''' </summary>
    Public Function F_TotaleQuoteForfait(ByRef Area As Double, Optional ByRef Anno As Integer = 0) As Double
        F_TotaleQuoteForfait = 0
        Dim Rs As Recordset

        Rs = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM( budgeteuro*quotaforfait) as Totale from EstrazioneQuoteBudget "
        Ssql = Ssql & " where idprogetto > 101 and idareabil = " & Area


        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        If Rs.EOF = False Then
            If IsNt(Rs("Totale").Value) = False Then
                ' Dividing by 100 treats quotaforfait as a percentage: budget 2000 at quota 15
                ' gives 30000/100 = 300, rounded to two decimals after the division.
                F_TotaleQuoteForfait = Math.Round(Rs("Totale").Value / 100, 2)
            End If
        End If
        Rs.Close()
        Rs = Nothing
    End Function

    ''' <summary>
    ''' Returns the debit-minus-credit balance of one account across all projects, reading from the
    ''' table named by NomeContabilità.
    ''' </summary>
    Public Function F_TotaleConto(ByRef C_Conto As Double, Optional ByRef Anno As Integer = 0) As Double
        F_TotaleConto = 0
        If IsNt(C_Conto) = True Then Exit Function
        ' NomeContabilità is not declared in this function, so filling it here with Partitadoppia
        ' also changes what later callers read.
        If IsNt(NomeContabilità) = True Then
            NomeContabilità = "Partitadoppia"
        End If
        Dim Rs As Recordset
        Rs = rc

        Ssql = "SELECT "
        ' The table name is used both as source and as column qualifier, so the correlated
        ' subqueries below, which alias the same table as b, can refer to the outer row by that
        ' name.
        Ssql = Ssql & " SUM( DareRendiconto-AvereRendiconto) as Totale from " & NomeContabilità & " "
        Ssql = Ssql & " where "
        Ssql = Ssql & " " & NomeContabilità & ".idconto = " & C_Conto

        If IsNt(Anno) = False Then
            Ssql = Ssql & " and "
            Ssql = Ssql & "  year(" & NomeContabilità & ".datatransazione) = " & Anno
        End If

        ' The exclusions are built in sql and appended to Ssql afterwards, applied whether or not
        ' a year is given. This one drops transactions holding a transitory-group row, taken from
        ' F_IdGruppoTransitorioE when F_UsaCaEconomico returns True and from F_IdGruppoTransitorio
        ' otherwise.
        sql = " and not exists (select numerotransazione from " & NomeContabilità & " b"
        sql = sql & vbCrLf & " where b.numerotransazione = " & NomeContabilità & ".numerotransazione "
        sql = sql & vbCrLf & " and b.idsede = " & NomeContabilità & ".idsede "
        If F_UsaCaEconomico() = True Then
            sql = sql & vbCrLf & " and b.idGruppo = " & F_IdGruppoTransitorioE()
        Else
            sql = sql & vbCrLf & " and b.idGruppo = " & F_IdGruppoTransitorio()
        End If

        sql = sql & vbCrLf & ")"

        ' The second clause drops transactions containing an opening or either closing group row,
        ' matched like the first on numerotransazione and idsede.
        sql = sql & vbCrLf & " and not exists (select numerotransazione from " & NomeContabilità & " b"
        sql = sql & vbCrLf & " where b.numerotransazione = " & NomeContabilità & ".numerotransazione "
        sql = sql & vbCrLf & " and b.idsede = " & NomeContabilità & ".idsede "
        sql = sql & vbCrLf & " and ("
        sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura
        sql = sql & vbCrLf & " or b.IdGruppo = " & Id_GruppoChiusuraE
        sql = sql & vbCrLf & " or b.IdGruppo = " & Id_GruppoChiusuraP
        sql = sql & vbCrLf & "   ))"
        Ssql = Ssql & sql

        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        If Rs.EOF = False Then
            If IsNt(Rs("Totale").Value) = False Then
                F_TotaleConto = Rs("Totale").Value
            End If
        End If
        Rs.Close()
        Rs = Nothing
    End Function
End Module
