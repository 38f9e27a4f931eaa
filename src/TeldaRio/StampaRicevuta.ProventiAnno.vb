' Computes per-project ledger totals, each function returning one Double from a single SQL
' aggregate over partitadoppia. Every function follows the same path: it rejects a project id that
' IsNt flags, builds the query in the shared Ssql variable, opens it on cn through the recordset
' from rc, and copies the Totale column into the return value. The functions differ only in the
' sign of the sum, the account or group filter, which union string extends the project condition,
' and how the year is compared. Because Ssql is shared, each call overwrites the text left by the
' previous one.
Partial Module StampaRicevuta

    ''' <summary>
    ''' Returns debit minus credit on the account given by Id_CreditiProgettiRealizzati, for the
    ''' project and, when Anno passes IsNt, for that calendar year only. It returns 0 when the
    ''' project id is rejected, when no row comes back, or when the sum is NULL.
    ''' </summary>
    Public Function F_CreditiAnno(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim myrec As ADODB.Recordset
        ' Exiting here leaves the Double result at its default 0, the same value returned for a
        ' project with no movements.
        If IsNt(C_Progetto) Then
            Exit Function
        End If
        ' The recordset from rc is opened on cn below, then closed and released before the normal
        ' return.
        myrec = rc
        Ssql = "SELECT "
        ' When the lowercased Nome_Azienda matches the Like pattern, only debits are summed;
        ' otherwise credits are netted against them. A debit of 100 and a credit of 30 give 100 in
        ' the first case and 70 in the second.
        If LCase(Nome_Azienda) Like "*evdarex*" Then
            Ssql = Ssql & " SUM(DareRendiconto) as Totale from partitadoppia M"
        Else
            Ssql = Ssql & " SUM(DareRendiconto-AvereRendiconto) as Totale from partitadoppia M"
        End If
        Ssql = Ssql & " WHERE  "
        Ssql = Ssql & " m.idconto= " & Id_CreditiProgettiRealizzati()
        Ssql = Ssql & " and "
        ' The parentheses keep the project test grouped with whatever Stringa_Unione appends, so
        ' the AND clauses that follow apply to the whole group.
        Ssql = Ssql & " ("
        Ssql = Ssql & " IdProgetto = " & C_Progetto
        ' The union text is appended only when the global S_Unione flag is set; otherwise only the
        ' single project id is matched.
        If S_Unione = True Then
            Ssql = Ssql & Stringa_Unione
        End If
        Ssql = Ssql & " )"
        ' The year filter is added only when IsNt does not flag Anno; without it the total covers
        ' every year in the ledger.
        If Not IsNt(Anno) Then
            Ssql = Ssql & "  and year(datatransazione) = " & Anno
        End If

        Ssql = Ssql & " and     "
        ' This drops every row whose transaction, matched on numerotransazione and idsede, has any
        ' line in the table named by NomeContabilità in one of the groups returned by
        ' Id_GruppoChiusuraE, Id_GruppoChiusuraP or Id_GruppoApertura. The whole transaction is
        ' excluded, not only the line in that group.
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura() & ""
        Ssql = Ssql & " ))) "
        ' The read-only keyset cursor is read just once, for the single aggregate row.
        myrec.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        ' An aggregate without GROUP BY yields one row whose Totale is NULL when nothing matches,
        ' which is the case the IsNt test screens before the assignment.
        If Not myrec.EOF Then
            If Not IsNt(myrec.Fields!Totale.Value) Then
                F_CreditiAnno = myrec.Fields!Totale.Value
            End If
        End If
        ' Only the recordset is closed; the connection cn stays open for the other functions.
        myrec.Close()
        myrec = Nothing
    End Function
    ''' <summary>
    ''' Returns debit minus credit over all accounts posted to the project, with no account or group
    ''' filter, optionally limited to year Anno. For debits of 500 and credits of 120 the result is
    ''' 380.
    ''' </summary>
    Public Function F_OneriAnno(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim myrec As ADODB.Recordset
        If IsNt(C_Progetto) Then
            Exit Function
        End If
        myrec = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM(DareRendiconto-AvereRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & " WHERE  "
        Ssql = Ssql & " ("
        Ssql = Ssql & " idprogetto = " & C_Progetto
        If S_Unione = True Then
            ' The cost-side sums in this module append Stringa_UnioneP instead of Stringa_Unione,
            ' so changing one string does not affect the other set of functions.
            Ssql = Ssql & Stringa_UnioneP
        End If
        Ssql = Ssql & " )"
        If Not IsNt(Anno) Then
            Ssql = Ssql & "  and year(datatransazione) = " & Anno
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura() & ""
        Ssql = Ssql & " ))) "
        myrec.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If Not myrec.EOF Then
            If Not IsNt(myrec.Fields!Totale.Value) Then
                F_OneriAnno = myrec.Fields!Totale.Value
            End If
        End If
        myrec.Close()
        myrec = Nothing
    End Function
    ''' <summary>
    ''' Returns the cumulative debit-minus-credit total for the project, covering every year up to
    ''' and including Anno.
    ''' </summary>
    Public Function F_SpesoSinoAnno(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim myrec As ADODB.Recordset
        If IsNt(C_Progetto) Then
            Exit Function
        End If
        myrec = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM(DareRendiconto-AvereRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & " WHERE  "
        Ssql = Ssql & " ("
        Ssql = Ssql & " idprogetto = " & C_Progetto
        If S_Unione = True Then
            Ssql = Ssql & Stringa_UnioneP
        End If
        Ssql = Ssql & " )"
        If Not IsNt(Anno) Then
            ' Comparing with Anno + 1 includes the year itself: Anno 10 gives year < 11, so years
            ' 10 and earlier are summed. In VB + binds tighter than &, so the addition happens
            ' before concatenation.
            Ssql = Ssql & "  and year(datatransazione)< " & Anno + 1
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura() & ""
        Ssql = Ssql & " ))) "
        myrec.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If Not myrec.EOF Then
            If Not IsNt(myrec.Fields!Totale.Value) Then
                F_SpesoSinoAnno = myrec.Fields!Totale.Value
            End If
        End If
        myrec.Close()
        myrec = Nothing
    End Function

    ''' <summary>
    ''' Computes the same sum as F_SpesoSinoAnno but stops before Anno. For equal project, union
    ''' flag and year, the two differ by exactly the F_OneriAnno total: for example, 900 through the
    ''' year minus 700 before it leaves 200 for the year.
    ''' </summary>
    Public Function F_OneriPrima(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim myrec As ADODB.Recordset
        If IsNt(C_Progetto) Then
            Exit Function
        End If
        myrec = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM(DareRendiconto-AvereRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & " WHERE  "
        Ssql = Ssql & " ("
        Ssql = Ssql & " idprogetto = " & C_Progetto
        If S_Unione = True Then
            Ssql = Ssql & Stringa_UnioneP
        End If
        Ssql = Ssql & " )"
        If Not IsNt(Anno) Then
            ' The strict less-than makes Anno 10 give year < 10, which leaves out year 10 itself.
            Ssql = Ssql & "  and year(datatransazione) < " & Anno
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura() & ""
        Ssql = Ssql & " ))) "
        myrec.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        If Not myrec.EOF Then
            If Not IsNt(myrec.Fields!Totale.Value) Then
                F_OneriPrima = myrec.Fields!Totale.Value
            End If
        End If
        myrec.Close()
        myrec = Nothing
    End Function
    ''' <summary>
    ''' Returns credit minus debit, the income-side sign, over rows in the group from
    ''' Id_GruppoProventiOngValorizzati, for the project and optionally the year. Credits of 300 and
    ''' debits of 50 give 250.
    ''' </summary>
    Public Function F_ProventiOngValorizzati(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim myrec As ADODB.Recordset
        If IsNt(C_Progetto) Then
            Exit Function
        End If
        myrec = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM( AvereRendiconto-DareRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & " WHERE  "
        ' The filter is on the row's own idGruppo column, whereas F_ProventiAnno classifies rows
        ' through the conti table.
        Ssql = Ssql & " (idGruppo=" & Id_GruppoProventiOngValorizzati() & ")"
        Ssql = Ssql & " and "
        Ssql = Ssql & " ("
        Ssql = Ssql & " IdProgetto = " & C_Progetto
        If S_Unione = True Then
            Ssql = Ssql & Stringa_Unione
        End If
        Ssql = Ssql & " )"
        If Not IsNt(Anno) Then
            Ssql = Ssql & "  and year(datatransazione) = " & Anno
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura() & ""
        Ssql = Ssql & " ))) "
        myrec.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        If Not myrec.EOF Then
            If Not IsNt(myrec.Fields!Totale.Value) Then
                F_ProventiOngValorizzati = myrec.Fields!Totale.Value
            End If
        End If
        myrec.Close()
        myrec = Nothing
    End Function
    ''' <summary>
    ''' Computes the same credit-minus-debit sum as F_ProventiOngValorizzati, restricted instead to
    ''' the group from Id_GruppoProventiTerzi.
    ''' </summary>
    Public Function F_ProventiAltri(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim myrec As ADODB.Recordset
        If IsNt(C_Progetto) Then
            Exit Function
        End If
        myrec = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM( AvereRendiconto-DareRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & " WHERE  "
        Ssql = Ssql & " (idGruppo=" & Id_GruppoProventiTerzi() & ")"
        Ssql = Ssql & " and "
        Ssql = Ssql & " ("
        Ssql = Ssql & " IdProgetto = " & C_Progetto
        If S_Unione = True Then
            Ssql = Ssql & Stringa_Unione
        End If
        Ssql = Ssql & " )"
        If Not IsNt(Anno) Then
            Ssql = Ssql & "  and year(datatransazione) = " & Anno
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura() & ""
        Ssql = Ssql & " ))) "
        myrec.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        If Not myrec.EOF Then
            If Not IsNt(myrec.Fields!Totale.Value) Then
                F_ProventiAltri = myrec.Fields!Totale.Value
            End If
        End If
        myrec.Close()
        myrec = Nothing
    End Function
    ''' <summary>
    ''' Returns credit minus debit over every account whose conti row has IdMacro 1 and an idgruppi
    ''' code starting with A, for the project and optionally the year.
    ''' </summary>
    Public Function F_ProventiAnno(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim myrec As ADODB.Recordset
        If IsNt(C_Progetto) Then
            Exit Function
        End If
        myrec = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM( AvereRendiconto-DareRendiconto) as Totale from partitadoppia M"
        ' The inner join drops partitadoppia rows whose idconto has no matching conti row, so
        ' those rows never reach the sum.
        Ssql = Ssql & " inner join conti C on C.idconto= m.idconto"
        Ssql = Ssql & " WHERE  "
        ' Like 'A%' matches any code beginning with A, so it includes the A.1 codes that
        ' F_AltriProventi narrows down to.
        Ssql = Ssql & " (c.IdMacro = 1 and c.idgruppi like 'A%')"
        Ssql = Ssql & " and "
        Ssql = Ssql & " ("
        Ssql = Ssql & " IdProgetto = " & C_Progetto
        If S_Unione = True Then
            Ssql = Ssql & Stringa_Unione
        End If
        Ssql = Ssql & " )"
        If Not IsNt(Anno) Then
            Ssql = Ssql & "  and year(datatransazione) = " & Anno
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura() & ""
        Ssql = Ssql & " ))) "
        myrec.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        If Not myrec.EOF Then
            If Not IsNt(myrec.Fields!Totale.Value) Then
                F_ProventiAnno = myrec.Fields!Totale.Value
            End If
        End If
        myrec.Close()
        myrec = Nothing
    End Function
    ''' <summary>
    ''' Returns credit minus debit for accounts with IdMacro 1 under the A.1 codes, after removing
    ''' five groups. Three of those groups are summed on their own by F_ProventiOngValorizzati,
    ''' F_ProventiCParte and F_ProventiAltri.
    ''' </summary>
    Public Function F_AltriProventi(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim myrec As ADODB.Recordset
        If IsNt(C_Progetto) Then
            Exit Function
        End If
        myrec = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM( AvereRendiconto-DareRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & "  inner join conti C on c.idconto = M.idconto"
        Ssql = Ssql & " WHERE  "
        ' The only Like wildcards used here are % and _, so the dot matches a literal dot and
        ' 'A.1%' is a plain prefix match.
        Ssql = Ssql & " (c.IdMacro = 1 and c.idgruppi like 'A.1%')"
        Ssql = Ssql & " and "
        Ssql = Ssql & " ("
        Ssql = Ssql & " IdProgetto = " & C_Progetto
        If S_Unione = True Then
            Ssql = Ssql & Stringa_Unione
        End If
        Ssql = Ssql & " )"

        ' Each exclusion is a separate AND NOT test. A row whose IdGruppo is NULL also drops out,
        ' because NOT applied to an unknown comparison is not true in SQL.
        Ssql = Ssql & " and not m.IdGruppo = " & Id_GruppoProventiOng()
        Ssql = Ssql & " and not m.IdGruppo = " & Id_GruppoProventiOngValorizzati()
        Ssql = Ssql & " and not m.IdGruppo = " & Id_GruppoProventiCParte()
        Ssql = Ssql & " and not m.IdGruppo = " & Id_GruppoProventiTerzi()
        Ssql = Ssql & " and not m.IdGruppo = " & Id_GruppoProventi()

        ' The year filter comes after the group exclusions, but since every clause is joined by
        ' AND the order does not change the result.
        If Not IsNt(Anno) Then
            Ssql = Ssql & "  and year(datatransazione) = " & Anno
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura() & ""
        Ssql = Ssql & " ))) "
        myrec.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        If Not myrec.EOF Then
            If Not IsNt(myrec.Fields!Totale.Value) Then
                F_AltriProventi = myrec.Fields!Totale.Value
            End If
        End If
        myrec.Close()
        myrec = Nothing
    End Function

    ''' <summary>
    ''' Returns credit minus debit for rows in the group from Id_GruppoProventiCParte, for the
    ''' project plus any union condition and optionally year Anno.
    ''' </summary>
    Public Function F_ProventiCParte(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim myrec As ADODB.Recordset
        If IsNt(C_Progetto) Then
            Exit Function
        End If
        myrec = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM( AvereRendiconto-DareRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & " WHERE  "
        Ssql = Ssql & " (idGruppo=" & Id_GruppoProventiCParte() & ")"
        Ssql = Ssql & " and "
        Ssql = Ssql & " ("
        Ssql = Ssql & " IdProgetto = " & C_Progetto
        If S_Unione = True Then
            Ssql = Ssql & Stringa_Unione
        End If
        Ssql = Ssql & " )"
        If Not IsNt(Anno) Then
            Ssql = Ssql & "  and year(datatransazione) = " & Anno
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura() & ""
        Ssql = Ssql & " ))) "
        myrec.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        If Not myrec.EOF Then
            If Not IsNt(myrec.Fields!Totale.Value) Then
                F_ProventiCParte = myrec.Fields!Totale.Value
            End If
        End If
        myrec.Close()
        myrec = Nothing
    End Function
    ''' <summary>
    ''' Returns the credit-minus-debit movement on the single account from Id_PatrApportoCParte for
    ''' the project and optional year. Like F_CreditiAnno it filters by idconto rather than
    ''' idGruppo, but it uses the income-side sign.
    ''' </summary>
    Public Function F_IncrementoFondoCParte(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim myrec As ADODB.Recordset
        If IsNt(C_Progetto) Then
            Exit Function
        End If
        myrec = rc
        Ssql = "SELECT "
        Ssql = Ssql & " SUM( AvereRendiconto-DareRendiconto) as Totale from partitadoppia M"
        Ssql = Ssql & " WHERE  "
        Ssql = Ssql & " (idconto= " & Id_PatrApportoCParte() & ")"
        Ssql = Ssql & " and "
        Ssql = Ssql & " ("
        Ssql = Ssql & " IdProgetto = " & C_Progetto
        If S_Unione = True Then
            Ssql = Ssql & Stringa_Unione
        End If
        Ssql = Ssql & " )"
        ' If IsNt flags Anno, the sum covers every year of movements on this account for the
        ' project.
        If Not IsNt(Anno) Then
            Ssql = Ssql & "  and year(datatransazione) = " & Anno
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = M.numerotransazione AND Z.idsede = M.idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP() & ""
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura() & ""
        Ssql = Ssql & " ))) "
        myrec.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        ' When no row returns or Totale is NULL, the function returns 0, the same result as for a
        ' rejected project id.
        If Not myrec.EOF Then
            If Not IsNt(myrec.Fields!Totale.Value) Then
                F_IncrementoFondoCParte = myrec.Fields!Totale.Value
            End If
        End If
        myrec.Close()
        myrec = Nothing
    End Function


End Module
