' Builds SQL filter fragments from the chart of accounts, and writes a fixed set of group rows
' that use the same group codes. Each public F_ function opens a recordset on the conti table over
' the connection cn. It selects the accounts whose idgruppi matches a fixed group code or prefix
' under one IdMacro, then joins their idconto values into a chain of "alias.idconto = n" terms
' linked by or, using the caller's alias cc. The private AggiornaCee writes one row per group code
' into gruppicogericlcee through the recordset rrcd1, opening and closing it once per code. The F_
' functions keep their result in a local variable, so calls can be made in any order.
Imports ADODB

Module Funzioni_StringheConti
    ''' <summary>
    ''' Returns the OR-chain for every macro 1 account whose group code starts with A, leaving out
    ''' the group returned by F_IdGruppoTransitorioE; it is the only function in this module with a
    ''' prefix match and an exclusion.
    ''' </summary>
    Public Function F_ContiProventi(ByRef cc As String) As String
        ' Starts empty so that a query with no rows falls straight through the loop and returns an
        ' empty string.
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The value from F_IdGruppoTransitorioE is pasted into the SQL text as it is, so it must
        ' already be a valid right-hand side for "=" against conti.idGruppo; the LIKE pattern 'A%'
        ' takes every group code beginning with A, so sub-groups such as A.1.2 or A.1.9 are
        ' included here too.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'A%' and IdMacro = 1 " & _
                      "and not conti.idGruppo = " & F_IdGruppoTransitorioE(), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' Worked trace with cc = "m" and accounts 10 and 12: the first pass gives " m.idconto =
        ' 10 or ", and the second gives " m.idconto =  10 or  m.idconto =  12 or ", which the trim
        ' below turns into " m.idconto =  10 or  m.idconto =  12 ".
        While rsGruppi.EOF = False
            ' cc is only read, never assigned, so even though it is passed ByRef the caller's
            ' variable comes back unchanged; its text is inserted verbatim before ".idconto", so
            ' it must be the alias or table name used in the caller's query.
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        ' The recordset is closed before the string is trimmed and returned, so nothing stays open
        ' once the function ends normally.
        rsGruppi.Close()
        ' With no matching account the string is empty and is returned as an empty condition.
        ' Otherwise this
        ' cuts the final "or " and leaves one trailing space.
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        ' The chain has no enclosing parentheses; because SQL binds AND tighter than OR, a caller
        ' that adds further AND conditions must wrap this fragment in brackets to keep all the
        ' terms together.
        Return condizione
    End Function
    ''' <summary>
    ''' Same build as F_ContiProventi, but for the single macro 1 group A.1.2 and without the
    ''' exclusion of the F_IdGruppoTransitorioE group.
    ''' </summary>
    Public Function F_ContiProventiPrivati(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The pattern 'A.1.2' holds neither % nor _, so LIKE acts as an exact match on that code
        ' here, unlike the 'A%' prefix in F_ContiProventi.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'A.1.2' and IdMacro = 1 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        ' With a single account, say 7 and cc = "x", the loop yields " x.idconto =  7 or ", and
        ' cutting three characters leaves " x.idconto =  7 " with no dangling or.
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group A.1.3 of macro 1. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_ContiProventiFundRaising(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' Only accounts filed under IdMacro 1 are taken, so an account carrying the code A.1.3
        ' under any other macro value is not part of the result.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'A.1.3' and IdMacro = 1 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        ' Three characters are cut because each pass ends with " or "; the trim removes "or " and
        ' keeps the space before it as a harmless separator.
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group A.1.4 of macro 1. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_ContiProventiAttivitàAccessorie(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The group code and macro are literals in the SQL text, so moving an account to another
        ' group changes the result only after its idgruppi column in conti is updated.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'A.1.4' and IdMacro = 1 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        ' The length check guards Left against a negative count, which would raise an error when
        ' no account matched and the string is still empty.
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group A.1.5 of macro 1. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_ContiProventiDonazioniPrivati(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' Every column is selected, but only idconto is read from each row while building the
        ' chain.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'A.1.5' and IdMacro = 1 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        ' An account listed twice by the query would appear twice in the chain, which leaves the
        ' OR condition with the same meaning.
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group A.1.6 of macro 1. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_ContiProventiApportoPartnersLocali(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The same pattern filters group A.1.6 of macro 1.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'A.1.6' and IdMacro = 1 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        ' The result is one long line of text, with no line breaks between terms, so it can be
        ' spliced into any position of a WHERE clause.
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group A.1.7 of macro 1. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_ContiProventiApportoAltriPartners(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The same pattern filters group A.1.7 of macro 1.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'A.1.7' and IdMacro = 1 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        ' The chain grows by one term per matching account, so its length is proportional to the
        ' number of accounts in the group.
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group A.1.8 of macro 1. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_ContiProventiApportoONG(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The same pattern filters group A.1.8 of macro 1.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'A.1.8' and IdMacro = 1 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        ' With no accounts in A.1.8 the function returns an empty string, so a caller that appends
        ' it after WHERE or AND needs its own check for that case.
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group A.1.9 of macro 1. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_ContiProventiCashPLocali(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The same pattern filters group A.1.9 of macro 1.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'A.1.9' and IdMacro = 1 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        ' The trimmed string keeps the double space after each "=" that the loop writes; SQL
        ' ignores this spacing.
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Starts the macro 2 builders: the same loop and trim, for the single group B.IV.1 under
    ''' IdMacro 2 rather than 1.
    ''' </summary>
    Public Function F_DebitiVDonors(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' Under macro 2 the codes take the B.IV.n form; because the LIKE pattern has no wildcard,
        ' 'B.IV.1' does not also catch B.IV.10, which F_ContoTransitorioProgetti reads on its own.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'B.IV.1' and IdMacro = 2 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        ' The empty-result and trailing-or handling matches the macro 1 builders, so the two
        ' families can be joined by a caller in the same way.
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group B.IV.2 of macro 2. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_FondoDonazioniDaPrivati(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The same pattern filters group B.IV.2 of macro 2.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'B.IV.2' and IdMacro = 2 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group B.IV.3 of macro 2. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_FondoDaFundRaising(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The same pattern filters group B.IV.3 of macro 2.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'B.IV.3' and IdMacro = 2 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group B.IV.4 of macro 2. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_FondoDaAttivitaAccessorie(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The same pattern filters group B.IV.4 of macro 2.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'B.IV.4' and IdMacro = 2 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group B.IV.5 of macro 2. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_FondoDaDonazioniPrivati(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The same pattern filters group B.IV.5 of macro 2.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'B.IV.5' and IdMacro = 2 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group B.IV.6 of macro 2. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_FondoDaPartnersLocali(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The same pattern filters group B.IV.6 of macro 2.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'B.IV.6' and IdMacro = 2 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group B.IV.7 of macro 2. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_FondoDaCashPartnersLocali(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The same pattern filters group B.IV.7 of macro 2.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'B.IV.7' and IdMacro = 2 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group B.IV.9 of macro 2. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_FondoApportoCashPartnersLocali(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' This function reads group B.IV.9 of macro 2, while the one above reads B.IV.7.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'B.IV.9' and IdMacro = 2 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group B.IV.10 of macro 2. An empty group gives an empty string, as in
    ''' F_ContiProventi.
    ''' </summary>
    Public Function F_ContoTransitorioProgetti(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The exact pattern 'B.IV.10' selects only this code and not B.IV.1, whose string is a
        ' prefix of it.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'B.IV.10' and IdMacro = 2 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Same pattern for group B.01, but searched under macro 4 rather than 1 or 2. An empty group
    ''' gives an empty string, as in F_ContiProventi.
    ''' </summary>
    Public Function F_ChiaveTotaliProgetti(ByRef cc As String) As String
        Dim condizione As String = ""
        Dim rsGruppi As New ADODB.Recordset
        ' The only builder here that reads macro 4; the code B.01 is matched exactly, with the
        ' same empty-string result when the group has no accounts.
        rsGruppi.Open("SELECT  * " & _
                      "From conti " & _
                      "where idgruppi like 'B.01' and IdMacro = 4 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While rsGruppi.EOF = False
            condizione = condizione & " " & cc & ".idconto =  " & rsGruppi.Fields("idconto").Value & " or "
            rsGruppi.MoveNext()
        End While
        rsGruppi.Close()
        If Len(condizione) > 0 Then condizione = Left(condizione, Len(condizione) - 3)
        Return condizione
    End Function
    ''' <summary>
    ''' Writes the labels, ordering and macro links for the group codes that the F_ functions filter
    ''' on, one block per code, all through the shared recordset rrcd1 and the text variable sql.
    ''' </summary>
    Private Sub AggiornaCee()
        ' Each With block opens rrcd1 and closes it again before the next block reuses it, because
        ' an ADO Recordset that is already open cannot be opened a second time.
        With rrcd1
            ' The sql text is rebuilt from scratch in each block; the vbCrLf breaks are plain
            ' whitespace to the database.
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'A.1.1'"
            sql = sql & vbCrLf & " and idmacro = 3"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            ' A.1.1 is only renamed when its row already exists; unlike the other codes, it is
            ' never inserted when missing.
            If .EOF = False Then
                .Fields("conto").Value = "Proventi dei progetti"
                .Update()
            End If
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'A.1.2'"
            sql = sql & vbCrLf & " and idmacro = 3"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            ' Insert-or-update: when no row matches, AddNew creates one; otherwise the fields
            ' below overwrite the current row, so running the routine again adds no duplicate
            ' rows.
            If .EOF = True Then
                .AddNew()
            End If
            ' On an existing row, IdCodice and IdMacro are written again with the values the query
            ' already matched, so the row keeps its key; on a new row these assignments set that
            ' key.
            .Fields("IdCodice").Value = "A.1.2"
            .Fields("IdMacro").Value = 3
            ' Rows under macro 3 get ordine 2 and IDMacroContiCoge 1 in every block of this
            ' section.
            .Fields("ordine").Value = 2
            .Fields("IDMacroContiCoge").Value = 1
            .Fields("conto").Value = "Proventi da donazioni da Privati "
            ' Update saves either the new row or the changes to the existing one before Close;
            ' closing with a pending change instead of saving would need it to be cancelled or
            ' committed first.
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'A.1.3'"
            sql = sql & vbCrLf & " and idmacro = 3"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "A.1.3"
            .Fields("IdMacro").Value = 3
            .Fields("ordine").Value = 2
            .Fields("IDMacroContiCoge").Value = 1
            .Fields("conto").Value = "Proventi da Fund raising"
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'A.1.4'"
            sql = sql & vbCrLf & " and idmacro = 3"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "A.1.4"
            .Fields("IdMacro").Value = 3
            .Fields("ordine").Value = 2
            .Fields("IDMacroContiCoge").Value = 1
            .Fields("conto").Value = "Proventi da attività accessorie"
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'A.1.5'"
            sql = sql & vbCrLf & " and idmacro = 3"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "A.1.5"
            .Fields("IdMacro").Value = 3
            .Fields("ordine").Value = 2
            .Fields("IDMacroContiCoge").Value = 1
            ' Label text is stored as written, including any trailing space, as in the A.1.2 block
            ' above.
            .Fields("conto").Value = "Proventi Progetti Per Donazioni da Privati"
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'A.1.6'"
            sql = sql & vbCrLf & " and idmacro = 3"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "A.1.6"
            .Fields("IdMacro").Value = 3
            .Fields("ordine").Value = 2
            .Fields("IDMacroContiCoge").Value = 1
            .Fields("conto").Value = "Proventi Progetti per Apporto Partners Locali"
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'A.1.7'"
            sql = sql & vbCrLf & " and idmacro = 3"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "A.1.7"
            .Fields("IdMacro").Value = 3
            .Fields("ordine").Value = 2
            .Fields("IDMacroContiCoge").Value = 1
            .Fields("conto").Value = "Proventi Progetti Per apporto di Altri Partners"
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'A.1.8'"
            sql = sql & vbCrLf & " and idmacro = 3"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "A.1.8"
            .Fields("IdMacro").Value = 3
            .Fields("ordine").Value = 2
            .Fields("IDMacroContiCoge").Value = 1
            .Fields("conto").Value = "Proventi Progetti Per Apporto ONG"
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'A.1.9'"
            sql = sql & vbCrLf & " and idmacro = 3"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "A.1.9"
            .Fields("IdMacro").Value = 3
            .Fields("ordine").Value = 2
            .Fields("IDMacroContiCoge").Value = 1
            .Fields("conto").Value = "Progetti per Apporto Cash di Partners Loc"
            .Update()
            .Close()
        End With
        ' MACRO II
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'B.IV.1'"
            sql = sql & vbCrLf & " and idmacro = 2"
            ' If more than one row matches a code, only the first row the cursor lands on is
            ' overwritten; the others are left as they are.
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "B.IV.1"
            .Fields("IdMacro").Value = 2
            .Fields("ordine").Value = 1
            .Fields("IDMacroContiCoge").Value = 2
            .Fields("conto").Value = "Debiti V/Donor per Anticipi"
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'B.IV.2'"
            ' The column is spelled IDMacro here and idmacro above; unquoted SQL identifiers are
            ' usually matched regardless of case, so both target the same filter.
            sql = sql & vbCrLf & " and IDMacro = 2"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "B.IV.2"
            .Fields("IdMacro").Value = 2
            .Fields("ordine").Value = 1
            .Fields("IDMacroContiCoge").Value = 2
            .Fields("conto").Value = "Fdi Acc. per progettti -da donazioni da Privati "
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'B.IV.3'"
            sql = sql & vbCrLf & " and IDMacro = 2"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "B.IV.3"
            .Fields("IdMacro").Value = 2
            .Fields("ordine").Value = 1
            .Fields("IDMacroContiCoge").Value = 2
            .Fields("conto").Value = "Fdi Acc. per progettti -da Fund raising"
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'B.IV.4'"
            sql = sql & vbCrLf & " and IDMacro = 2"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "B.IV.4"
            .Fields("IdMacro").Value = 2
            .Fields("ordine").Value = 1
            .Fields("IDMacroContiCoge").Value = 2
            .Fields("conto").Value = "Fdi Acc. per progettti -da attività accessorie"
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'B.IV.5'"
            sql = sql & vbCrLf & " and IDMacro = 2"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "B.IV.5"
            .Fields("IdMacro").Value = 2
            .Fields("ordine").Value = 1
            .Fields("IDMacroContiCoge").Value = 2
            .Fields("conto").Value = "Fdi Acc. per progettti - Donazioni da Privati"
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'B.IV.6'"
            sql = sql & vbCrLf & " and IDMacro = 2"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "B.IV.6"
            .Fields("IdMacro").Value = 2
            .Fields("ordine").Value = 1
            .Fields("IDMacroContiCoge").Value = 2
            .Fields("conto").Value = "Fdi Acc. per progettti - Apporto Partners Locali"
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'B.IV.7'"
            sql = sql & vbCrLf & " and IDMacro = 2"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "B.IV.7"
            .Fields("IdMacro").Value = 2
            .Fields("ordine").Value = 1
            .Fields("IDMacroContiCoge").Value = 2
            .Fields("conto").Value = "Fdi Acc. per progettti - apporto di Altri Partners"
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            ' A row is kept for B.IV.8 as for the other macro 2 codes, with the same ordine and
            ' macro link.
            sql = sql & vbCrLf & " idcodice = 'B.IV.8'"
            sql = sql & vbCrLf & " and IDMacro = 2"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "B.IV.8"
            .Fields("IdMacro").Value = 2
            .Fields("ordine").Value = 1
            .Fields("IDMacroContiCoge").Value = 2
            .Fields("conto").Value = "Fdi Acc. per progettti - Apporto ONG"
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'B.IV.9'"
            sql = sql & vbCrLf & " and IDMacro = 2"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "B.IV.9"
            .Fields("IdMacro").Value = 2
            .Fields("ordine").Value = 1
            .Fields("IDMacroContiCoge").Value = 2
            .Fields("conto").Value = "Fdi Acc. per progettti - Apporto Cash di Partners Loc"
            .Update()
            .Close()
        End With
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'B.IV.10'"
            sql = sql & vbCrLf & " and IDMacro = 2"
            ' Both B.IV.1 and B.IV.10 are compared with =, so each block finds only its own row
            ' even though one code is a prefix of the other.
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "B.IV.10"
            .Fields("IdMacro").Value = 2
            .Fields("ordine").Value = 1
            .Fields("IDMacroContiCoge").Value = 2
            .Fields("conto").Value = "Conto transitorio per gestione progetti"
            .Update()
            .Close()
        End With
        ' The last block writes code B.01 under macro 4, with ordine 2 and IDMacroContiCoge 4.
        With rrcd1
            sql = "select * from gruppicogericlcee "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcodice = 'B.01'"
            sql = sql & vbCrLf & " and IDMacro = 4"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .AddNew()
            End If
            .Fields("IdCodice").Value = "B.01"
            .Fields("IdMacro").Value = 4
            .Fields("ordine").Value = 2
            .Fields("IDMacroContiCoge").Value = 4
            .Fields("conto").Value = "Spese Per la Realizzazione dei Progetti"
            .Update()
            ' After this final Close, rrcd1 is left closed, the state every block above expects on
            ' entry.
            .Close()
        End With
    End Sub
End Module
