' Computes single totals from the ledger table named by NomeContabilità: costs and income per
' balance area, and per-project amounts split between accounts listed in ContiForfait and all
' other accounts. Each function builds a SQL string in the shared Ssql, opens it on the shared
' connection cn through the shared recordset rc (directly or through Bs), reads the single Totale
' column and closes the recordset on the normal path. Every query leaves out whole transactions
' that touch the groups returned by Id_GruppoChiusuraE, Id_GruppoChiusuraP or Id_GruppoApertura.
' When IsNt(Anno) holds, no year filter is added.
Imports ADODB

Partial Module StampaRicevuta

    Public Function F_OneriAreaAttivitàCofin(ByRef Area As Double, Optional ByRef Anno As Integer = 0) As Double

        ' The result starts at 0 and stays 0 when Area fails the IsNt check, when the SUM is NULL
        ' because no line matches, or when an error is skipped by Resume Next.
        F_OneriAreaAttivitàCofin = 0
        If IsNt(Area) Then Exit Function

        ' Falls back to the Partitadoppia table; the assignment stays in the shared
        ' NomeContabilità, so later calls in this module see it too.
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"


        ' Costs are summed as DareRendiconto minus AvereRendiconto: a line with Dare 100 and Avere
        ' 0 plus one with Dare 0 and Avere 30 give 70.
        Ssql = "select sum (DareRendiconto-AvereRendiconto) as Totale from " & NomeContabilità & ""
        Ssql = Ssql & " inner join conti on " & NomeContabilità & ".idconto = conti.idconto"
        ' The area comes from AreaBilOng through the account, while AreaBilProgetti is reached
        ' through the account's own idprogetto, not the ledger line's; F_ProventiAreaAttività
        ' joins on the ledger line instead.
        Ssql = Ssql & " inner join AreaBilOng on AreaBilOng.idconto = conti.idconto"
        Ssql = Ssql & " inner join AreaBilProgetti on AreaBilProgetti.idprogetto = conti.idprogetto"
        Ssql = Ssql & " where AreaBilOng.idareabil =" & Area

        ' Keeps only accounts with IdMacro 4 whose project has a cofin value other than 0 or NULL
        ' and an idprogetto above 101.
        Ssql = Ssql & " and conti.IdMacro = 4 and not (AreaBilProgetti.cofin =0 or AreaBilProgetti.cofin is null) and conti.idprogetto > 101"

        ' When IsNt(Anno) holds the sum spans all years; otherwise only lines whose transaction
        ' date falls in year Anno count.
        If Not IsNt(Anno) Then
            Ssql = Ssql & " and year(" & NomeContabilità & ".datatransazione) =  " & Anno
        End If

        ' The NOT EXISTS drops a line when any line of the same transaction (same
        ' numerotransazione and idsede) is in one of the three groups, so such transactions are
        ' left out as a whole, not line by line.
        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = " & NomeContabilità & ".numerotransazione AND Z.idsede = " & NomeContabilità & ".idsede) AND ("

        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura()
        Ssql = Ssql & " ))) "


        With rc
            ' On an error, Resume Next continues with the following statement, so a failed Open or
            ' read leaves the result at 0, as for an empty total.
            On Error GoTo errori
            ' A read-only keyset cursor on the shared rc; it is closed below so the next function
            ' can open it again.
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            ' SUM over no rows gives NULL, which the IsNt check on Totale turns into the initial
            ' 0.
            If Not .EOF Then
                'Modifica il 27/06/2011 , Agg 16/09/2011
                If Not IsNt(.Fields("Totale").Value) Then
                    F_OneriAreaAttivitàCofin = .Fields("Totale").Value
                End If
            End If
            .Close()
        End With
        Exit Function
errori:
        Resume Next

    End Function

    Public Function F_ProventiAreaAttività(ByRef Area As Double, Optional ByRef Anno As Integer = 0) As Double

        F_ProventiAreaAttività = 0
        If IsNt(Area) Then Exit Function

        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        ' Income is summed the other way, AvereRendiconto minus DareRendiconto: Avere 80 and Dare
        ' 20 give 60.
        Ssql = "select sum (AvereRendiconto-DareRendiconto) as Totale from " & NomeContabilità & ""
        Ssql = Ssql & " inner join conti on " & NomeContabilità & ".idconto = conti.idconto"
        ' The area is taken from the project of the ledger line itself, without going through
        ' AreaBilOng.
        Ssql = Ssql & " inner join AreaBilProgetti on AreaBilProgetti.idprogetto = " & NomeContabilità & ".IdProgetto"

        Ssql = Ssql & " where AreaBilProgetti.idareabil =" & Area


        ' Only accounts with IdMacro 1 count; unlike the cofinancing cost query there is no cofin
        ' or project number filter.
        Ssql = Ssql & " and conti.IdMacro = 1 "
        If Not IsNt(Anno) Then
            Ssql = Ssql & " and year(" & NomeContabilità & ".datatransazione) =  " & Anno
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = " & NomeContabilità & ".numerotransazione AND Z.idsede = " & NomeContabilità & ".idsede) AND ("

        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura()
        Ssql = Ssql & " ))) "


        With rc
            ' Same error handling as above: an error skips to the next statement and the result
            ' stays 0.
            On Error GoTo errori
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                'Modifica il 27/06/2011 , Agg 16/09/2011
                If Not IsNt(.Fields("Totale").Value) Then
                    F_ProventiAreaAttività = .Fields("Totale").Value
                End If
            End If
            .Close()
        End With
        Exit Function
errori:
        Resume Next

    End Function


    Public Function F_ProventiAreaAttivitàPrivati(ByRef Area As Double, Optional ByRef Anno As Integer = 0) As Double

        F_ProventiAreaAttivitàPrivati = 0
        If IsNt(Area) Then Exit Function

        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        Ssql = "select sum (AvereRendiconto-DareRendiconto) as Totale from " & NomeContabilità & ""
        Ssql = Ssql & " inner join conti on " & NomeContabilità & ".idconto = conti.idconto"
        Ssql = Ssql & " inner join AreaBilProgetti on AreaBilProgetti.idprogetto = " & NomeContabilità & ".IdProgetto"

        Ssql = Ssql & " where AreaBilProgetti.idareabil =" & Area

        ' Starts from the same IdMacro 1 income as F_ProventiAreaAttività, narrowed to accounts
        ' whose idgruppi begins with A.1, and then with lines of the six groups below removed.
        Ssql = Ssql & " and conti.IdMacro = 1 and conti.idgruppi like 'A.1%'"
        ' Each NOT condition removes one group returned by an Id_Gruppo function; a line must
        ' differ from all six to be counted.
        Ssql = Ssql & " and NOT conti.IdGruppo = " & Id_GruppoProventiDonor()
        Ssql = Ssql & " and NOT conti.IdGruppo = " & Id_GruppoProventiCParte()
        Ssql = Ssql & " and NOT conti.IdGruppo = " & Id_GruppoProventiOng()
        Ssql = Ssql & " and NOT conti.IdGruppo = " & Id_GruppoProventiTerzi()
        Ssql = Ssql & " and NOT conti.IdGruppo = " & Id_GruppoProventiOngValorizzati()
        Ssql = Ssql & " and NOT conti.IdGruppo = " & Id_GruppoProventi()

        If Not IsNt(Anno) Then
            Ssql = Ssql & " and year(" & NomeContabilità & ".datatransazione) =  " & Anno
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = " & NomeContabilità & ".numerotransazione AND Z.idsede = " & NomeContabilità & ".idsede) AND ("

        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura()
        Ssql = Ssql & " ))) "


        With rc
            On Error GoTo errori
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                'Modifica il 27/06/2011 , Agg 16/09/2011
                If Not IsNt(.Fields("Totale").Value) Then
                    F_ProventiAreaAttivitàPrivati = .Fields("Totale").Value
                End If
            End If
            .Close()
        End With
        Exit Function
errori:
        Resume Next

    End Function

    Public Function F_ImponibileForfait(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double

        Dim Bs As Recordset

        ' Unlike the other functions this one does not default NomeContabilità, so it relies on a
        ' table name already set, for example by an earlier call to another function here.
        F_ImponibileForfait = 0

        If IsNt(C_Progetto) Then Exit Function

        ' Bs takes the shared rc rather than a new recordset, so it is the same object the other
        ' functions open and close.
        Bs = rc

        Ssql = "SELECT "

        Ssql = Ssql & " SUM(M.DareRendiconto-M.AvereRendiconto) "
        Ssql = Ssql & " AS Totale"
        Ssql = Ssql & " FROM         " & NomeContabilità & " M"
        ' Counts every account not listed in ContiForfait, the complement of F_ImportiForfait,
        ' which keeps only listed accounts; with the same project and year filters the two totals
        ' together give the project's whole Dare minus Avere.
        Ssql = Ssql & " WHERE     (NOT EXISTS"
        Ssql = Ssql & " (SELECT    C.idconto"
        Ssql = Ssql & " FROM          ContiForfait AS C"
        Ssql = Ssql & " WHERE      c.idconto = M.idconto))"

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("

        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura()
        Ssql = Ssql & " ))) "

        Ssql = Ssql & " AND "

        ' The project test is wrapped in parentheses so that, when S_Unione is set,
        ' Stringa_UnioneP is appended inside them and combines only with the project test, not
        ' with the AND conditions around it.
        Ssql = Ssql & " ("
        Ssql = Ssql & " Idprogetto = " & C_Progetto
        If S_Unione Then Ssql = Ssql & Stringa_UnioneP
        Ssql = Ssql & " )"

        If Not IsNt(Anno) Then Ssql = Ssql & "  and year(datatransazione)  = " & Anno


        With Bs
            On Error GoTo errori
            ' Opened with a pessimistic lock, unlike the read-only opens elsewhere; the result is
            ' only read.
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(.Fields("Totale").Value) Then
                    F_ImponibileForfait = .Fields("Totale").Value
                End If
            End If
            .Close()
        End With
        Bs = Nothing
        Exit Function
errori:
        ' Here an error is shown in a message box before execution resumes at the next statement,
        ' so the function still returns, with 0 if the total was not read.
        MsgBox(Err.Description)
        Resume Next

    End Function

    Public Function F_ImportiForfait(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double

        ' Controlla solo importazioni
        F_ImportiForfait = 0

        If IsNt(C_Progetto) Then Exit Function

        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        ' No join is used: every filter works on the ledger table itself or on correlated
        ' subqueries against it, which is why column references are qualified with
        ' NomeContabilità.
        Ssql = "select sum (DareRendiconto-AvereRendiconto) as Totale from " & NomeContabilità & ""

        Ssql = Ssql & " where "
        Ssql = Ssql & " ("
        Ssql = Ssql & " Idprogetto = " & C_Progetto
        If S_Unione Then Ssql = Ssql & Stringa_UnioneP
        Ssql = Ssql & " )"


        If Not IsNt(Anno) Then
            Ssql = Ssql & " and year(" & NomeContabilità & ".datatransazione) =  " & Anno
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = " & NomeContabilità & ".numerotransazione AND Z.idsede = " & NomeContabilità & ".idsede) AND ("

        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura()
        Ssql = Ssql & " ))) "


        'AGG per scudo fiscale
        Ssql = Ssql & " and     "
        ' Keeps only lines whose account appears in ContiForfait, the opposite of the NOT EXISTS
        ' test in F_ImponibileForfait.
        Ssql = Ssql & " ( EXISTS"
        Ssql = Ssql & " (SELECT    Zz.idconto"
        Ssql = Ssql & " FROM          ContiForfait zz "
        Ssql = Ssql & " WHERE      Zz.idconto = " & NomeContabilità & ".idconto  "
        Ssql = Ssql & "   )) "


        With rc
            On Error GoTo errori
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If Not IsNt(.Fields("Totale").Value) Then
                    F_ImportiForfait = .Fields("Totale").Value
                End If
            End If
            .Close()
        End With
        Exit Function
errori:
        Resume Next


    End Function
    'Usata in bilancio considerando tutti i movimenti con Giroconto

    Public Function F_ImportiForfaitTotaleSinoA(ByRef C_Progetto As Double, ByRef Anno As Integer) As Double

        ' Anno is required here: when IsNt(Anno) holds the function returns 0 instead of summing
        ' all years.
        F_ImportiForfaitTotaleSinoA = 0

        If IsNt(C_Progetto) Then Exit Function
        If IsNt(Anno) Then Exit Function

        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"


        Ssql = "SELECT "

        Ssql = Ssql & " SUM(M.DareRendiconto-M.AvereRendiconto) "
        Ssql = Ssql & " AS Totale"
        Ssql = Ssql & " FROM         " & NomeContabilità & " M"

        Ssql = Ssql & " WHERE     "

        Ssql = Ssql & " ( EXISTS"
        Ssql = Ssql & " (SELECT    Zz.idconto"
        Ssql = Ssql & " FROM          ContiForfait zz "
        Ssql = Ssql & " WHERE      Zz.idconto = M.idconto  "
        Ssql = Ssql & "   )) "

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("

        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura()
        Ssql = Ssql & " ))) "

        Ssql = Ssql & " AND "
        Ssql = Ssql & " ("
        Ssql = Ssql & " idprogetto  = " & C_Progetto
        If S_Unione Then Ssql = Ssql & Stringa_UnioneP
        Ssql = Ssql & " )"

        ' Year below Anno + 1 keeps year Anno and every earlier year, giving a running total: with
        ' Anno = 5 the test is year < 6.
        If Not IsNt(Anno) Then Ssql = Ssql & "  and year(datatransazione) < " & Anno + 1

        With rc
            On Error GoTo errori
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If Not IsNt(.Fields("Totale").Value) Then
                    F_ImportiForfaitTotaleSinoA = .Fields("Totale").Value
                End If
            End If
            .Close()
        End With
        Exit Function
' On an error the function leaves at once and returns the value already assigned, 0 unless Totale
' had been read.
errori:

        Exit Function

    End Function


    Public Function F_ProventiOngCash(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double

        Dim Movimento As Double
        Dim Bs As Recordset

        ' The total is collected in Movimento and assigned only at the end; the early exit on
        ' C_Progetto returns the function's default 0.
        Movimento = 0

        If IsNt(C_Progetto) Then Exit Function

        Bs = rc

        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        Ssql = "SELECT "

        Ssql = Ssql & " SUM( AvereRendiconto-DareRendiconto) as Totale from " & NomeContabilità & " M"
        Ssql = Ssql & " WHERE  "
        ' Only lines in the group returned by Id_GruppoProventiOng are summed, as Avere minus
        ' Dare, for the project and, when S_Unione is set, the extra condition in Stringa_Unione
        ' rather than Stringa_UnioneP as in the forfait functions.
        Ssql = Ssql & " (idGruppo=" & Id_GruppoProventiOng() & ")"
        Ssql = Ssql & " and "
        Ssql = Ssql & " ("
        Ssql = Ssql & "  IdProgetto = " & C_Progetto
        If S_Unione Then Ssql = Ssql & Stringa_Unione
        Ssql = Ssql & " )"

        If Not IsNt(Anno) Then Ssql = Ssql & "  and year(datatransazione) = " & Anno

        'Controllo per Det 2013
        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("

        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura()
        Ssql = Ssql & " ))) "

        ' No error handler is set in this function, so a failing Open or read raises the error to
        ' the caller instead of returning 0.
        With Bs
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If Not IsNt(.Fields("Totale").Value) Then
                    Movimento = .Fields("Totale").Value
                End If
            End If
            .Close()
        End With
        Bs = Nothing

        F_ProventiOngCash = Movimento


        Exit Function

    End Function


    Public Function F_ProventiProgettiRealizzati(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double

        Dim Movimento As Double
        Dim Bs As Recordset

        Movimento = 0

        If IsNt(C_Progetto) Then Exit Function

        Bs = rc

        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        Ssql = "SELECT "

        Ssql = Ssql & " SUM( AvereRendiconto-DareRendiconto) as Totale from " & NomeContabilità & " M"
        Ssql = Ssql & " WHERE  "
        ' Same shape as F_ProventiOngCash but restricted to the group returned by
        ' Id_GruppoProventi, which is also one of the groups removed in
        ' F_ProventiAreaAttivitàPrivati.
        Ssql = Ssql & " m.idGruppo=" & Id_GruppoProventi() & ""
        Ssql = Ssql & " and "
        Ssql = Ssql & " ("
        Ssql = Ssql & " IdProgetto = " & C_Progetto
        If S_Unione Then Ssql = Ssql & Stringa_Unione
        Ssql = Ssql & " )"

        If Not IsNt(Anno) Then Ssql = Ssql & "  and year(datatransazione) = " & Anno

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("

        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura()
        Ssql = Ssql & " ))) "


        With Bs
            ' Errors here also go to the caller, since no On Error handler is set.
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If Not IsNt(.Fields("Totale").Value) Then
                    Movimento = .Fields("Totale").Value
                End If
            End If
            .Close()
        End With
        Bs = Nothing

        F_ProventiProgettiRealizzati = Movimento


        Exit Function

    End Function

End Module
