' Computes project totals from the double-entry ledger by building SQL text and reading back one
' summed column through ADODB on the shared connection cn. The three monthly spending functions
' add debit minus credit for one project over the month of a date, or over every year before or
' after its year. They leave out any transaction that touches an opening or closing group and, on
' request, keep only transactions with a cash-type account, a contact or other linked rows. The
' three yearly functions total a project's rows for one calendar year by account macro. All of
' them reuse the module-level strings sql or Ssql, and the yearly ones also reuse the shared
' recordset rc, so calls must not run concurrently.
Partial Module StampaRicevuta

    ''' <summary>
    ''' Sums DareRendiconto minus AvereRendiconto for ledger rows of project C_Progetto on accounts
    ''' of macro 4 or 1, and returns the net debit as a Double. For example, rows of 150 debit and
    ''' 30 credit give 120. Unlike F_SpesoMensileProgetto, it also counts macro 1 and can add a
    ''' PartitaDoppiaRipartizioni alternative to the cash filter.
    ''' </summary>
    Public Function F_SpesoMensileProgettoFieldE(ByRef C_Progetto As Double, ByRef DataInizio As Date, ByRef Prima As Boolean, ByRef Dopo As Boolean, ByRef SpCash As Boolean, ByRef C_Sede As Double) As Double
        Dim rs As ADODB.Recordset, sldo As Double
        F_SpesoMensileProgettoFieldE = 0
        sql = "Select "
        sql = sql & vbCrLf & " sum (DareRendiconto- AvereRendiconto) As dare"
        sql = sql & vbCrLf & " from partitadoppia inner join conti on conti.idconto= partitadoppia.idconto"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " ("
        ' The project id is concatenated straight into the text, so this condition opens the
        ' parenthesised group that the optional fragment below extends.
        sql = sql & vbCrLf & " IdProgetto=" & C_Progetto

        ' Stringa_Unione is appended before the closing parenthesis, so whatever it adds is
        ' grouped with the project test and not with the AND filters that follow.
        If S_Unione Then sql = sql & Stringa_Unione
        sql = sql & vbCrLf & " )"

        sql = sql & vbCrLf & " and (conti.IdMacro = 4 or conti.IdMacro =1)"
        ' Filters on the administrative site column idsedeamm only when IsNt does not flag C_Sede.
        If IsNt(C_Sede) = False Then sql = sql & vbCrLf & "               AND idsedeamm = " & C_Sede

        ' Prima wins over Dopo when both are set. With DataInizio in March 2024, Prima keeps years
        ' up to 2023, Dopo keeps 2025 onward, and neither keeps only 1 to 31 March 2024.
        If Prima Then
            sql = sql & vbCrLf & " and year(datatransazione) < " & Year(DataInizio)
        ElseIf Dopo Then
            sql = sql & vbCrLf & " and year(datatransazione) > " & Year(DataInizio)
        Else
            sql = sql _
                & vbCrLf & " and datatransazione between " & StringaData(DateSerial(Year(DataInizio), Month(DataInizio), 1))
            ' Day 0 of the following month makes DateSerial roll back to the last day of the
            ' current month. For February 2024, DateSerial(2024, 3, 0) is 29 February; for
            ' December, month 13 rolls into the next year and day 0 gives 31 December.
            sql = sql _
                & vbCrLf & " and " & StringaData(DateSerial(Year(DataInizio), Month(DataInizio) + 1, 0))
        End If
        ' A transaction is identified by NumeroTransazione together with idsede. If any of its
        ' rows sits in the opening or either closing group, all of its rows are dropped, so
        ' year-end carry-forward entries are not counted as spending.
        sql = sql & vbCrLf & " and  (NOT EXISTS"
        sql = sql & vbCrLf & " (SELECT  * FROM  Partitadoppia AS B "
        sql = sql & vbCrLf & "  WHERE"
        sql = sql & vbCrLf & " (B.NumeroTransazione =  partitadoppia.NumeroTransazione"
        sql = sql & vbCrLf & " and B.idsede =  partitadoppia.idsede)"
        sql = sql & vbCrLf & " and ("
        sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & " or b.IdGruppo = " & Id_GruppoChiusuraE()
        sql = sql & vbCrLf & " or b.IdGruppo = " & Id_GruppoChiusuraP()
        sql = sql & vbCrLf & ")))  "

        ' When SpCash is set, a transaction is kept only if at least one alternative holds. One of
        ' its rows is on an account whose idgruppi starts with 'C.IV.', or one of its rows has a
        ' positive idcontatto.
        If SpCash Then
            sql = sql & vbCrLf & " and ("
            sql = sql & vbCrLf & " ( "
            sql = sql & vbCrLf & "  EXISTS"
            sql = sql & vbCrLf & " ("
            ' These subqueries correlate through the table named by NomeContabilità, matching on
            ' transaction number and site as the exclusion above does.
            sql = sql & vbCrLf & "SELECT  c.idconto" & " FROM  " & NomeContabilità & " AS C "
            sql = sql & vbCrLf & "inner join conti On C.idconto = conti.idconto "
            sql = sql & vbCrLf & " where ("
            sql = sql & vbCrLf & " conti.idgruppi like 'C.IV.%'"
            sql = sql & vbCrLf & ")"
            sql = sql & vbCrLf & " and  "
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & " " & NomeContabilità & ".NumeroTransazione = c.NumeroTransazione"
            sql = sql & vbCrLf & " AND " & NomeContabilità & ".IdSede = c.IdSede "
            sql = sql & vbCrLf & ")"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " or "
            sql = sql & vbCrLf & " ( "
            sql = sql & vbCrLf & "  EXISTS"
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & "SELECT  idcontatto" & " FROM  " & NomeContabilità & " AS Z "
            sql = sql & vbCrLf & " where ("
            sql = sql & vbCrLf & " z.idcontatto > 0 "
            sql = sql & vbCrLf & ")"
            sql = sql & vbCrLf & " and  "
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & " " & NomeContabilità & ".NumeroTransazione = z.NumeroTransazione"
            sql = sql & vbCrLf & " AND " & NomeContabilità & ".IdSede = z.IdSede "
            sql = sql & vbCrLf & ")"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " )"
            ' Projects with an id above 101 get a third alternative: the transaction also counts
            ' if it has any row in PartitaDoppiaRipartizioni with the same number and site.
            If C_Progetto > 101 Then
                sql = sql & vbCrLf & " or "
                sql = sql & vbCrLf & " ( "
                sql = sql & vbCrLf & "  EXISTS"
                sql = sql & vbCrLf & " ("
                sql = sql & vbCrLf & "SELECT numerotransazione from   PartitaDoppiaRipartizioni AS Z "
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " ("
                sql = sql & vbCrLf & " (" & NomeContabilità & ".NumeroTransazione = z.NumeroTransazione"
                sql = sql & vbCrLf & " AND " & NomeContabilità & ".IdSede = z.IdSede )"
                sql = sql & vbCrLf & ")"
                sql = sql & vbCrLf & " )"
                sql = sql & vbCrLf & " )"
            End If
            ' Closes the OR group opened by " and (", so the alternatives stay bound together
            ' under the AND.
            sql = sql & vbCrLf & " )"
        End If

        rs = New ADODB.Recordset
        ' Uses a keyset cursor with a read-only lock. Only the first row of the aggregate is read.
        rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        sldo = 0
        F_SpesoMensileProgettoFieldE = 0
        ' SUM over no matching rows yields one row with a null value. That is caught here, so an
        ' empty selection returns 0 instead of failing on the conversion.
        If rs.EOF = False Then
            If Not IsNt(rs("dare").Value) Then

                F_SpesoMensileProgettoFieldE = rs("dare").Value
            End If
        End If
        rs.Close()

    End Function

#Region ""
    ''' <summary>
    ''' Same monthly, before-year or after-year sum as F_SpesoMensileProgettoFieldE, but it counts
    ''' only macro 4 accounts. Its union fragment comes from Stringa_UnioneP, and its cash filter
    ''' has only the account and contact alternatives.
    ''' </summary>
    Public Function F_SpesoMensileProgetto(ByRef C_Progetto As Double, ByRef DataInizio As Date, ByRef Prima As Boolean, ByRef Dopo As Boolean, ByRef SpCash As Boolean, Optional ByRef C_Sede As Double = 0) As Double
        Dim rs As ADODB.Recordset

        sql = "Select "
        sql = sql & vbCrLf & " sum (DareRendiconto- AvereRendiconto) As dare"
        sql = sql & vbCrLf & " from partitadoppia inner join conti on conti.idconto= partitadoppia.idconto"
        sql = sql & vbCrLf & " where "
        ' Rewrites each " id" in the fragment to " partitadoppia.id", so the columns it names are
        ' qualified with the ledger table instead of being left bare against the join with conti.
        Dim L_Unione As String = Replace(Stringa_UnioneP, " id", " partitadoppia.id")
        sql = sql & vbCrLf & " ("
        ' The column is qualified here too, keeping the whole group on the ledger side of the
        ' join.
        sql = sql & vbCrLf & " partitadoppia.IdProgetto=" & C_Progetto

        If S_Unione Then sql = sql & L_Unione
        sql = sql & vbCrLf & " )"

        sql = sql & vbCrLf & " and conti.IdMacro = 4 "

        ' C_Sede defaults to 0 when omitted, and whatever IsNt decides for that value controls
        ' whether the idsedeamm filter is added.
        If IsNt(C_Sede) = False Then sql = sql & vbCrLf & "               AND idsedeamm = " & C_Sede

        If Prima Then
            sql = sql & vbCrLf & " and year(datatransazione) < " & Year(DataInizio)
        ElseIf Dopo Then
            sql = sql & vbCrLf & " and year(datatransazione) > " & Year(DataInizio)
        Else
            sql = sql _
                & vbCrLf & " and datatransazione between " & StringaData(DateSerial(Year(DataInizio), Month(DataInizio), 1))
            sql = sql _
                & vbCrLf & " and " & StringaData(DateSerial(Year(DataInizio), Month(DataInizio) + 1, 0))
        End If
        sql = sql & vbCrLf & " and  (NOT EXISTS"
        sql = sql & vbCrLf & " (SELECT  * FROM  Partitadoppia AS B "
        sql = sql & vbCrLf & "  WHERE"
        sql = sql & vbCrLf & " (B.NumeroTransazione =  partitadoppia.NumeroTransazione"
        sql = sql & vbCrLf & " and B.idsede =  partitadoppia.idsede)"
        sql = sql & vbCrLf & " and ("
        sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & " or b.IdGruppo = " & Id_GruppoChiusuraE()
        sql = sql & vbCrLf & " or b.IdGruppo = " & Id_GruppoChiusuraP()
        sql = sql & vbCrLf & ")))  "

        ' Only two alternatives are OR-ed here: a 'C.IV.' account row or a positive contact id.
        ' The Ripartizioni branch of the FieldE variant is absent whatever the project id.
        If SpCash Then
            sql = sql & vbCrLf & " and ("
            sql = sql & vbCrLf & " ( "
            sql = sql & vbCrLf & "  EXISTS"
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & "SELECT  c.idconto" & " FROM  " & NomeContabilità & " AS C "
            sql = sql & vbCrLf & "inner join conti On C.idconto = conti.idconto "
            sql = sql & vbCrLf & " where ("
            sql = sql & vbCrLf & " conti.idgruppi like 'C.IV.%'"
            sql = sql & vbCrLf & ")"
            sql = sql & vbCrLf & " and  "
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & " " & NomeContabilità & ".NumeroTransazione = c.NumeroTransazione"
            sql = sql & vbCrLf & " AND " & NomeContabilità & ".IdSede = c.IdSede "
            sql = sql & vbCrLf & ")"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " or "
            sql = sql & vbCrLf & " ( "
            sql = sql & vbCrLf & "  EXISTS"
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & "SELECT  idcontatto" & " FROM  " & NomeContabilità & " AS Z "
            sql = sql & vbCrLf & " where ("
            sql = sql & vbCrLf & " z.idcontatto > 0 "
            sql = sql & vbCrLf & ")"
            sql = sql & vbCrLf & " and  "
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & " " & NomeContabilità & ".NumeroTransazione = z.NumeroTransazione"
            sql = sql & vbCrLf & " AND " & NomeContabilità & ".IdSede = z.IdSede "
            sql = sql & vbCrLf & ")"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " )"
        End If
        rs = New ADODB.Recordset
        rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        ' Starts at 0 and takes the sum only when the first row holds a value that IsNt does not
        ' flag.
        F_SpesoMensileProgetto = 0
        If rs.EOF = False Then
            If Not IsNt(rs("dare").Value) Then

                F_SpesoMensileProgetto = rs("dare").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' C_Conto is compared to IdProgetto, so callers pass a project id through it. The site comes
    ''' from the module-level F_sede rather than a parameter, and it is matched against
    ''' idsedecompetenza instead of idsedeamm.
    ''' </summary>
    Public Function F_SpesoMensileProgettoLoco(ByRef C_Conto As Double, ByRef DataInizio As Date, ByRef Prima As Boolean, ByRef Dopo As Boolean, ByRef SpCash As Boolean) As Double
        Dim rs As ADODB.Recordset


        sql = "Select "
        sql = sql & vbCrLf & " sum (DareRendiconto- AvereRendiconto) As dare"
        sql = sql & vbCrLf & " from partitadoppia inner join conti on conti.idconto= partitadoppia.idconto"
        sql = sql & vbCrLf & " where "
        Dim L_Unione As String = Replace(Stringa_UnioneP, " id", " partitadoppia.id")
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " partitadoppia.IdProgetto=" & C_Conto

        If S_Unione Then sql = sql & L_Unione
        sql = sql & vbCrLf & " )"

        sql = sql & vbCrLf & " and conti.IdMacro = 4 "

        ' Filters by competence site; the other spending functions filter by administrative site.
        If IsNt(F_sede) = False Then sql = sql & vbCrLf & " AND idsedecompetenza = " & F_sede

        If Prima Then
            sql = sql & vbCrLf & " and year(datatransazione) < " & Year(DataInizio)
        ElseIf Dopo Then
            sql = sql & vbCrLf & " and year(datatransazione) > " & Year(DataInizio)
        Else
            sql = sql _
                & vbCrLf & " and datatransazione between " & StringaData(DateSerial(Year(DataInizio), Month(DataInizio), 1))
            sql = sql _
                & vbCrLf & " and " & StringaData(DateSerial(Year(DataInizio), Month(DataInizio) + 1, 0))
        End If
        sql = sql & vbCrLf & " and  (NOT EXISTS"
        sql = sql & vbCrLf & " (SELECT  * FROM  Partitadoppia AS B "
        sql = sql & vbCrLf & "  WHERE"
        sql = sql & vbCrLf & " (B.NumeroTransazione =  partitadoppia.NumeroTransazione"
        sql = sql & vbCrLf & " and B.idsede =  partitadoppia.idsede)"
        sql = sql & vbCrLf & " and ("
        sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & " or b.IdGruppo = " & Id_GruppoChiusuraE()
        sql = sql & vbCrLf & " or b.IdGruppo = " & Id_GruppoChiusuraP()
        sql = sql & vbCrLf & ")))  "

        If SpCash Then
            sql = sql & vbCrLf & " and ("
            sql = sql & vbCrLf & " ( "
            sql = sql & vbCrLf & "  EXISTS"
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & "SELECT  C.idconto" & " FROM  " & NomeContabilità & " AS C "
            sql = sql & vbCrLf & "inner join conti On C.idconto = conti.idconto "
            sql = sql & vbCrLf & " where ("
            ' Narrower than the 'C.IV.%' used elsewhere: idgruppi must start with 'C.IV.' and end
            ' with '.2'. For example, 'C.IV.1.2' matches and 'C.IV.1.1' does not.
            sql = sql & vbCrLf & " conti.idgruppi like 'C.IV.%.2'"
            sql = sql & vbCrLf & ")"
            sql = sql & vbCrLf & " and  "
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & " " & NomeContabilità & ".NumeroTransazione = c.NumeroTransazione"
            sql = sql & vbCrLf & " AND " & NomeContabilità & ".IdSede = c.IdSede "
            sql = sql & vbCrLf & ")"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " or "
            sql = sql & vbCrLf & " ( "
            sql = sql & vbCrLf & "  EXISTS"
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & "SELECT  Z.idcontatto" & " FROM  " & NomeContabilità & " AS Z "
            ' The join to contatti lets the contact alternative require idstato above 1, so rows
            ' whose contact has status 1 or lower do not qualify a transaction.
            sql = sql & vbCrLf & "inner join contatti On Z.idcontatto = contatti.idcontatto "
            sql = sql & vbCrLf & " where ("
            sql = sql & vbCrLf & " z.idcontatto > 0 and contatti.idstato > 1"
            sql = sql & vbCrLf & ")"
            sql = sql & vbCrLf & " and  "
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & " " & NomeContabilità & ".NumeroTransazione = z.NumeroTransazione"
            sql = sql & vbCrLf & " AND " & NomeContabilità & ".IdSede = z.IdSede "
            sql = sql & vbCrLf & ")"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " )"
        End If
        rs = New ADODB.Recordset
        rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        ' Null or missing sum leaves the result at 0.
        F_SpesoMensileProgettoLoco = 0
        If rs.EOF = False Then
            If Not IsNt(rs("dare").Value) Then

                F_SpesoMensileProgettoLoco = rs("dare").Value
            End If
        End If
        rs.Close()

    End Function
#End Region
    '--------------------------DATI PROGETTO-----------------------------------
    Function F_AperturaCrediti(ByRef Anno As Integer, ByRef C_Progetto As Double) As Double
        ' Returns the net debit, cast to decimal(18,2), of a project's macro 3 rows in year Anno
        ' that belong to opening-group transactions. The result is 0 when an argument is flagged
        ' by IsNt, when nothing matches, or when an error occurs.
        F_AperturaCrediti = 0

        ' Both guards exit before any SQL is built, so the shared Ssql and rc are left untouched.
        If IsNt(Anno) = True Then
            Exit Function
        End If
        If IsNt(C_Progetto) = True Then
            Exit Function
        End If
        ' An empty table name is replaced on the shared variable itself, so later calls, including
        ' the spending functions that embed NomeContabilità, also see "Partitadoppia".
        If IsNt(NomeContabilità) = True Then
            NomeContabilità = "Partitadoppia"
        End If
        ' From here on, runtime errors are skipped. A failed Open or read falls through with the
        ' result still 0, and rc.Close is still attempted.
        On Error Resume Next


        Ssql = " SELECT "
        Ssql = Ssql & " CAST(SUM(M.DareRendiconto-M.AvereRendiconto)  AS decimal(18, 2)) "
        Ssql = Ssql & " AS BudgetRealizzato"
        Ssql = Ssql & " FROM         " & NomeContabilità & " M"
        Ssql = Ssql & " inner join conti on conti.idconto= M.idconto "
        ' Keeps a row only if its transaction, matched on number and site, contains a row in the
        ' opening group. This is the reverse of the exclusion used by the spending functions.
        Ssql = Ssql & " where exists "
        Ssql = Ssql & " (select numerotransazione  from " & NomeContabilità & " P "
        Ssql = Ssql & " where p.numerotransazione = m.numerotransazione"
        Ssql = Ssql & " and p.idsede = m.idsede"
        Ssql = Ssql & " and  p.idGruppo=" & Id_GruppoApertura()
        Ssql = Ssql & " )"
        Ssql = Ssql & " and  Year(M.datatransazione) = " & Anno
        Ssql = Ssql & " and  M.IdProgetto = " & C_Progetto
        Ssql = Ssql & " and  conti.IdMacro = 3"
        ' Without a wildcard, 'C.I' matches only that exact code, and 'C.I.%' needs the dot. So
        ' 'C.IV.1' is matched by none of these patterns, while 'C.II.3' and 'C.III.1' are.
        Ssql = Ssql & " and  (conti.idgruppi like 'C.I'"
        Ssql = Ssql & " or conti.idgruppi like 'C.I.%'"
        Ssql = Ssql & " or conti.idgruppi like 'C.II%'"
        Ssql = Ssql & " or conti.idgruppi like 'C.III%'"
        Ssql = Ssql & ")"
        ' rc is a module-level recordset shared by the yearly functions. It is opened and closed
        ' within each call, so a call that leaves it open would make the next Open fail, and that
        ' failure would be skipped.
        rc.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If rc.EOF = False Then
            If IsNt(rc("BudgetRealizzato").Value) = False Then

                F_AperturaCrediti = rc("BudgetRealizzato").Value
            End If

        End If

        rc.Close()
    End Function
    Function F_ProventiDonaz(ByRef Anno As Integer, ByRef C_Progetto As Double) As Double
        ' Returns credit minus debit on macro 1 accounts for one project and calendar year, with
        ' no exclusion of opening or closing transactions. Rows of 500 credit and 50 debit give
        ' 450.
        F_ProventiDonaz = 0

        If IsNt(Anno) = True Then
            Exit Function
        End If
        If IsNt(C_Progetto) = True Then
            Exit Function
        End If
        If IsNt(NomeContabilità) = True Then
            NomeContabilità = "Partitadoppia"
        End If
        On Error Resume Next

        Ssql = " SELECT "
        ' The sign is the reverse of the spending functions, so a net credit comes out positive.
        Ssql = Ssql & " CAST(SUM(M.AvereRendiconto - M.DareRendiconto)  AS decimal(18, 2)) "
        Ssql = Ssql & " AS BudgetRealizzato"
        Ssql = Ssql & " FROM         " & NomeContabilità & " M"
        Ssql = Ssql & " inner join conti on conti.idconto= M.idconto "
        Ssql = Ssql & " where "
        Ssql = Ssql & "  Year(M.datatransazione) = " & Anno
        Ssql = Ssql & " and  M.IdProgetto = " & C_Progetto
        ' Only the macro filter differs from F_OneriDonaz; the guards, error handling and shared
        ' rc usage are the same.
        Ssql = Ssql & " and  conti.IdMacro = 1"
        rc.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If rc.EOF = False Then
            If IsNt(rc("BudgetRealizzato").Value) = False Then

                F_ProventiDonaz = rc("BudgetRealizzato").Value
            End If

        End If

        rc.Close()
    End Function
    Function F_OneriDonaz(ByRef Anno As Integer, ByRef C_Progetto As Double) As Double
        ' Totals macro 4 rows for one project and calendar year with the same credit-minus-debit
        ' formula as F_ProventiDonaz, and without excluding opening or closing transactions.
        F_OneriDonaz = 0

        If IsNt(Anno) = True Then
            Exit Function
        End If
        If IsNt(C_Progetto) = True Then
            Exit Function
        End If
        If IsNt(NomeContabilità) = True Then
            NomeContabilità = "Partitadoppia"
        End If
        On Error Resume Next


        Ssql = " SELECT "
        ' With credit minus debit, rows of 200 debit and 20 credit on macro 4 return -180, the
        ' opposite sign of what F_SpesoMensileProgetto gives for the same rows.
        Ssql = Ssql & " CAST(SUM(M.AvereRendiconto - M.DareRendiconto)  AS decimal(18, 2)) "
        Ssql = Ssql & " AS BudgetRealizzato"
        Ssql = Ssql & " FROM         " & NomeContabilità & " M"
        Ssql = Ssql & " inner join conti on conti.idconto= M.idconto "
        Ssql = Ssql & " where "
        Ssql = Ssql & "  Year(M.datatransazione) = " & Anno
        Ssql = Ssql & " and  M.idprogetto = " & C_Progetto
        Ssql = Ssql & " and  conti.IdMacro = 4"
        rc.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If rc.EOF = False Then
            If IsNt(rc("BudgetRealizzato").Value) = False Then

                F_OneriDonaz = rc("BudgetRealizzato").Value
            End If

        End If

        ' Closes the shared recordset so the next yearly call can reopen it.
        rc.Close()
    End Function


End Module
