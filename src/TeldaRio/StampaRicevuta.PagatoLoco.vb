' Computes money totals for accounting reports by building SQL text, running it on the connection
' cn and returning the single SUM column as a Double. Every function follows the same path. It
' returns 0 early when IsNt flags the key argument, concatenates the query into a shared string
' (Ssql or sql), opens the shared recordset rc (rrcd0 in F_PagatoSede), copies the total only when
' IsNt does not flag it, and closes the recordset again. Because rc and the query strings are
' module-wide, these functions must run one after another and each must close rc before another
' one opens it.
Partial Module StampaRicevuta


    ''' <summary>
    ''' Net balance (Dare minus Avere) of one account at one administrative seat, optionally limited
    ''' to one calendar year, leaving out whole transactions that are transitory, opening or closing
    ''' entries.
    ''' </summary>
    Public Function F_TotaleContoSede(ByRef C_Conto As Double, ByRef C_Sede As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim R As Double = 0
        ' Exit Function here returns the Double default, so a flagged account or seat yields 0
        ' without touching the database.
        If IsNt(C_Conto) = True Then Exit Function
        If IsNt(C_Sede) = True Then Exit Function
        ' The fallback table name is stored in the shared NomeContabilità, so it stays in effect
        ' for every later function in this module, not just this call.
        If IsNt(NomeContabilità) = True Then
            NomeContabilità = "Partitadoppia"
        End If
        With rc
           Ssql = "SELECT "
            Ssql = Ssql & " SUM( DareRendiconto-AvereRendiconto) as Totale from " & NomeContabilità & " C "
            Ssql = Ssql & " where "
            Ssql = Ssql & " idconto = " & C_Conto
            Ssql = Ssql & " and "
            Ssql = Ssql & " idsedeamm = " & C_Sede
            ' Year filter is equality: Anno = 2021 keeps only rows dated in 2021.
            If IsNt(Anno) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & "  year(datatransazione) = " & Anno
            End If

            ' The module-level sql is reused here to hold the exclusion clauses. A row is dropped
            ' if any line with the same numerotransazione and idsede belongs to the transitory
            ' group, so one transitory line removes the whole transaction.
            sql = " and not exists (select numerotransazione from " & NomeContabilità & " b"
            sql = sql & vbCrLf & " where b.numerotransazione = C.numerotransazione "
            sql = sql & vbCrLf & " and b.idsede = C.idsede "
            ' The transitory group id comes from a different helper depending on F_UsaCaEconomico,
            ' so the exclusion follows the active accounting setting.
            If F_UsaCaEconomico() = True Then
                sql = sql & vbCrLf & " and b.idGruppo = " & F_IdGruppoTransitorioE()
            Else
                sql = sql & vbCrLf & " and b.idGruppo = " & F_IdGruppoTransitorio()
            End If

            sql = sql & vbCrLf & ")"
            ' Second exclusion: the transaction is skipped when any of its lines is in the opening
            ' group or in either closing group.
            sql = sql & vbCrLf & " and not exists (select numerotransazione from " & NomeContabilità & " b"
            sql = sql & vbCrLf & " where b.numerotransazione = C.numerotransazione "
            sql = sql & vbCrLf & " and b.idsede = C.idsede "
            sql = sql & vbCrLf & " and ("
            sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura()
            sql = sql & vbCrLf & " or b.IdGruppo = " & Id_GruppoChiusuraE()
            sql = sql & vbCrLf & " or b.IdGruppo = " & Id_GruppoChiusuraP()
            sql = sql & vbCrLf & "   ))"

            Ssql = Ssql & sql
            ' The shared recordset is closed again below so that the next call can reopen it.
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If .EOF = False Then
                ' SUM over no matching rows gives NULL; R is assigned only when IsNt does not flag
                ' the value, otherwise the function returns 0.
                If IsNt(.Fields("Totale").Value) = False Then R = .Fields("Totale").Value
            End If
            .Close()
        End With
        F_TotaleContoSede = R
    End Function

    ''' <summary>
    ''' Sum of BudgetRealizzato for a project from EstrazioneBudgetRealizzato, optionally for one
    ''' year.
    ''' </summary>
    Public Function F_BudgetRealizzato(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim R As Double = 0
        If IsNt(C_Progetto) = True Then Exit Function
        With rc
            Ssql = "SELECT "
            Ssql = Ssql & " SUM( BudgetRealizzato) as Totale from EstrazioneBudgetRealizzato "
            Ssql = Ssql & " where "
            Ssql = Ssql & " ("
            Ssql = Ssql & " idprogetto = " & C_Progetto
            ' Stringa_UnioneP is appended inside the same parentheses as the project test, so
            ' whatever condition it adds is grouped with that test before the year filter is ANDed
            ' on.
            If S_Unione = True Then
                Ssql = Ssql & Stringa_UnioneP
            End If
            Ssql = Ssql & " )"
            ' This source has its own anno column, so the year is compared directly instead of
            ' through year(datatransazione).
            If IsNt(Anno) = False Then
                Ssql = Ssql & "  and anno = " & Anno
            End If

            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If .EOF = False Then
                If IsNt(.Fields("Totale").Value) = False Then R = .Fields("Totale").Value
            End If
            .Close()
        End With
        F_BudgetRealizzato = R
    End Function

    ''' <summary>
    ''' Net movement for the project whose transaction also contains a line on an account matched by
    ''' the IdGruppi pattern below with IdMacro 3, optionally for one year.
    ''' </summary>
    Public Function F_PagatoLoco(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim R As Double = 0
        If IsNt(C_Progetto) = True Then Exit Function
        With rc
            Ssql = "SELECT "
            Ssql = Ssql & "   SUM(DareRendiconto-AvereRendiconto) as Totale  "
            Ssql = Ssql & " from  " & NomeContabilità & " C   "
            Ssql = Ssql & " where "
            Ssql = Ssql & " ("
            Ssql = Ssql & " idprogetto = " & C_Progetto
            If S_Unione = True Then
                Ssql = Ssql & Stringa_UnioneP
            End If
            Ssql = Ssql & " )"
            If IsNt(Anno) = False Then
                Ssql = Ssql & "  and year(datatransazione) = " & Anno
            End If

            Ssql = Ssql & "  and ( "

            Ssql = Ssql & "   exists "
            Ssql = Ssql & "  ("
            ' The correlated subquery ties on numerotransazione and idsede, so the qualifying
            ' account may sit on any line of the same transaction, not necessarily on the summed
            ' row.
            Ssql = Ssql & "   select D.idconto from  " & NomeContabilità & " D  inner join conti on conti.idconto=D.idconto   "
            Ssql = Ssql & "  where D.numerotransazione =C.NumeroTransazione"
            Ssql = Ssql & "  and D.idsede =C.IdSede"
            Ssql = Ssql & " and "

                ' LIKE with % matches any run of characters, so 'C.IV.1.2' matches and 'C.IV.1.1'
                ' does not; IdMacro must also equal 3.
                Ssql = Ssql & " (conti.IdGruppi like N'C.IV.%.2' and conti.IdMacro = 3)"

            Ssql = Ssql & "  )     "

            Ssql = Ssql & "  )     "

            On Error GoTo Errore
Errore:
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If .EOF = False Then
                If IsNt(.Fields("Totale").Value) = False Then R = .Fields("Totale").Value
            End If
            .Close()
        End With
        F_PagatoLoco = R
    End Function

    ''' <summary>
    ''' Cumulative net movement for the project up to the end of Anno, counting a row when its
    ''' transaction meets any one of three conditions.
    ''' </summary>
    Public Function F_SpesoLoco(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim R As Double = 0
        Dim sql As String
        If IsNt(C_Progetto) = True Then Exit Function
        With rc
            sql = "SELECT "
            sql = sql & "   SUM(C.DareRendiconto-C.AvereRendiconto) "
            sql = sql & "  AS Totale "
            sql = sql & " from " & NomeContabilità & " C "
            sql = sql & " where"
            sql = sql & " ("
            sql = sql & " idprogetto = " & C_Progetto
            If S_Unione = True Then
                sql = sql & Stringa_UnioneP
            End If
            sql = sql & " )"
            ' Year is bounded with < Anno + 1, so Anno = 2020 gives year < 2021 and includes every
            ' earlier year as well; the other functions use equality.
            If IsNt(Anno) = False Then
                sql = sql & " and "
                sql = sql & " year(C.DataTransazione)"
                sql = sql & " <"
                sql = sql & (Anno + 1)
            End If

            ' The three EXISTS tests are ORed inside one parenthesis, so satisfying any single one
            ' is enough.
            sql = sql & "  and ( "

            sql = sql & "  exists "
            sql = sql & "  ("
            sql = sql & "   select D.idcontatto from  " & NomeContabilità & " D  "
            sql = sql & "   inner join contatti on contatti.idcontatto=D.idcontatto   "
            sql = sql & "  where D.numerotransazione =C.NumeroTransazione"
            sql = sql & "  and D.idsede =C.IdSede"
            sql = sql & " and "

                ' First alternative: some line of the transaction carries a contact whose Idstato
                ' is above 1.
                sql = sql & " (contatti.Idstato > 1 )"

            sql = sql & "  )     "

            sql = sql & "  or  exists "
            sql = sql & "  ("
            sql = sql & "   select D.idconto from  " & NomeContabilità & " D  "
            sql = sql & "   inner join conti on conti.idconto=D.idconto   "
            sql = sql & "  where D.numerotransazione =C.NumeroTransazione"
            sql = sql & "  and D.idsede =C.IdSede"
            sql = sql & " and "

                ' Second alternative: the same account condition used by F_PagatoLoco.
                sql = sql & " (conti.IdGruppi like N'C.IV.%.2' and conti.IdMacro = 3)"

            sql = sql & "  )     "

            sql = sql & "  or  exists "
            sql = sql & "  ("
            sql = sql & "   select idsedeamm from  " & NomeContabilità & " D "
            sql = sql & "   inner join conti on conti.idconto=D.idconto   "
            sql = sql & "  where (D.numerotransazione =C.NumeroTransazione)"
            sql = sql & "  and (D.idsede =C.IdSede)"
            sql = sql & " and "

                ' Third alternative: a line on an IdMacro 4 account with idsedeamm above 1.
                sql = sql & " (idsedeamm>1)"

            sql = sql & " and "

                sql = sql & " (Conti.IdMacro=4)"

            sql = sql & "  )     "

            sql = sql & "  )     "

            On Error GoTo Errore
Errore:
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If .EOF = False Then
                If IsNt(.Fields("Totale").Value) = False Then R = .Fields("Totale").Value
            End If
            .Close()
        End With
        F_SpesoLoco = R
    End Function

    ''' <summary>
    ''' Net movement for the project, counting only rows whose own contact has Idstato above 1 and
    ''' whose transaction contains a line on the IdGruppi/IdMacro 3 account pattern.
    ''' </summary>
    Public Function F_FornitoriPagatoLoco(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim R As Double = 0

        If IsNt(C_Progetto) = True Then Exit Function
        With rc
            Ssql = "SELECT "
            Ssql = Ssql & " SUM(C.DareRendiconto-C.AvereRendiconto) "
            Ssql = Ssql & " AS Totale "
            Ssql = Ssql & " from " & NomeContabilità & " C "
            ' The inner join is on C's own contact, so rows without a matching contact drop out
            ' entirely; in F_SpesoLoco the contact may be on any line of the transaction instead.
            Ssql = Ssql & " inner join contatti on contatti.idcontatto=C.idcontatto   "

            Ssql = Ssql & " where "
            Ssql = Ssql & " ("
            Ssql = Ssql & " IdProgetto = " & C_Progetto
            If S_Unione = True Then
                ' This function appends Stringa_Unione, not Stringa_UnioneP, to the project test.
                Ssql = Ssql & Stringa_Unione
            End If
            Ssql = Ssql & " )"
            If IsNt(Anno) = False Then
                Ssql = Ssql & "  and year(datatransazione) = " & Anno
            End If
            Ssql = Ssql & "  and  "
            Ssql = Ssql & " (contatti.Idstato > 1 )"
            Ssql = Ssql & " and   exists "
            Ssql = Ssql & "  ("
            Ssql = Ssql & "   select D.idconto from  " & NomeContabilità & " D  inner join conti on conti.idconto=D.idconto   "
            Ssql = Ssql & "  where D.numerotransazione =C.NumeroTransazione"
            Ssql = Ssql & "  and D.idsede =C.IdSede"
            Ssql = Ssql & " and "


                Ssql = Ssql & " (conti.IdGruppi like N'C.IV.%.2' and conti.IdMacro = 3)"

            Ssql = Ssql & "  )     "

            On Error GoTo Errore
Errore:
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If .EOF = False Then
                If IsNt(.Fields("Totale").Value) = False Then R = .Fields("Totale").Value
            End If
            .Close()
        End With
        F_FornitoriPagatoLoco = R


        Exit Function
        MsgBox(Err.Description)
        Resume Next
        F_FornitoriPagatoLoco = R
    End Function
    ''' <summary>
    ''' Cumulative net movement for the project on rows whose own contact has Idstato above 1 and
    ''' that are offset within the same transaction by a line on an account matched by the pattern
    ''' below.
    ''' </summary>
    Public Function F_PagatoSede(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim R As Double = 0
        Dim sql As String

        If IsNt(C_Progetto) = True Then Exit Function
        If IsNt(NomeContabilità) = True Then
            NomeContabilità = "Partitadoppia"
        End If
        ' Uses the recordset rrcd0 instead of rc, so it does not depend on the state of rc.
        With rrcd0
            sql = "select sum(DareRendiconto-AvereRendiconto) as pagatoloco"
            sql = sql & " from " & NomeContabilità & " C inner join contatti on C.idcontatto=contatti.idcontatto"
            sql = sql & " where"
            sql = sql & " ("
            sql = sql & " IdProgetto = " & C_Progetto
            If S_Unione = True Then
                sql = sql & Stringa_Unione
            End If
            sql = sql & " )"
            sql = sql & " and "
            sql = sql & " contatti.idstato> 1"
            sql = sql & "  and  exists "
            sql = sql & "  ("
            sql = sql & "   select D.idconto from  " & NomeContabilità & " D  inner join conti on conti.idconto=D.idconto   "
            sql = sql & "  where D.numerotransazione =C.NumeroTransazione"
            sql = sql & "  and D.idsede =C.IdSede"
            sql = sql & " and "

                ' Here the group suffix is .1 and no IdMacro condition is applied.
                sql = sql & " (conti.IdGruppi like N'C.IV.%.1')"

            ' Excluding the row's own idtransazione means the matching account must be on a
            ' different line of the transaction.
            sql = sql & " and not "
            sql = sql & " (d.idtransazione=c.idtransazione)"

            sql = sql & "  )     "

            ' Same cumulative bound as F_SpesoLoco: Anno = 2020 keeps rows up to and including
            ' 2020.
            If IsNt(Anno) = False Then
                sql = sql & " and "
                sql = sql & " year(C.Datatransazione)"
                sql = sql & " <"
                sql = sql & (Anno + 1)
            End If

            On Error Resume Next
            On Error GoTo Inizio
            F_PagatoSede = 0
Inizio:
            On Error GoTo Errore
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If .EOF = False Then
                ' The alias is pagatoloco in the SQL, not Totale as in the other functions.
                If IsNt(.Fields("PagatoLoco").Value) = False Then
                    R = .Fields("PagatoLoco").Value
                End If
            End If
            .Close()
        End With
        F_PagatoSede = R
        Exit Function

' On an error the description is shown in a message box and Resume Next continues at the statement
' after the failing one, so the function still returns R, which is 0 unless a value was read.
Errore:
        MsgBox(Err.Description)
        Resume Next
        F_PagatoSede = R
    End Function

    ''' <summary>
    ''' Net movement of distribution rows for the project, optionally for one year.
    ''' </summary>
    Public Function F_Ripartito(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim R As Double = 0
        If IsNt(C_Progetto) = True Then Exit Function
        With rc
            Ssql = "SELECT "
            Ssql = Ssql & "   SUM(DareRendiconto-AvereRendiconto) "
            Ssql = Ssql & "  as Totale"
            ' StringaRipartizioni follows the select list directly and ' and' is appended right
            ' after it, so its text has to carry the FROM clause and an open WHERE condition.
            Ssql = Ssql & StringaRipartizioni()
            Ssql = Ssql & " and"

            Ssql = Ssql & " ("
            Ssql = Ssql & " idprogetto = " & C_Progetto
            If S_Unione = True Then
                Ssql = Ssql & Stringa_UnioneP
            End If
            Ssql = Ssql & " )"

            If IsNt(Anno) = False Then
                Ssql = Ssql & " AND  Year(datatransazione) = " & Anno
            End If
            On Error Resume Next
            On Error GoTo Errore
Errore:
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If .EOF = False Then
                If IsNt(.Fields("Totale").Value) = False Then R = .Fields("Totale").Value
            End If
            .Close()
        End With
        F_Ripartito = R
    End Function

    ''' <summary>
    ''' Net movement of distributed rows for the project whose originating transaction contains a
    ''' line on the IdGruppi/IdMacro 3 account pattern.
    ''' </summary>
    Public Function F_PagatoLocoRipartito(ByRef C_Progetto As Double, Optional ByRef Anno As Integer = 0) As Double
        Dim R As Double = 0
        If IsNt(C_Progetto) = True Then Exit Function
        On Error Resume Next
        With rc
            Ssql = "SELECT "
            Ssql = Ssql & "   SUM(DareRendiconto-AvereRendiconto) "
            Ssql = Ssql & " AS Totale"
            Ssql = Ssql & "  From"
            ' Table names are fixed here, so NomeContabilità has no effect on this query.
            Ssql = Ssql & "  PartitaDoppiaRipartizioni"
            Ssql = Ssql & "  INNER JOIN partitadoppia ON PartitaDoppiaRipartizioni.NumeroTransazione = partitadoppia.NumeroTransazione AND"
            Ssql = Ssql & "  PartitaDoppiaRipartizioni.idsede = partitadoppia.idsede"
            Ssql = Ssql & "  Where "

            ' Unlike F_TotaleContoSede, the transitory group is excluded per joined row, not per
            ' whole transaction.
            If F_UsaCaEconomico() = True Then
                Ssql = Ssql & "  (Not (partitadoppia.idGruppo = " & F_IdGruppoTransitorioE() & "))"
            Else
                Ssql = Ssql & "  (Not (partitadoppia.idGruppo = " & F_IdGruppoTransitorio() & "))"
            End If


            Ssql = Ssql & "  and exists "
            Ssql = Ssql & "  ("
            Ssql = Ssql & "   select partitadoppia.idconto from partitadoppia   inner join conti on conti.idconto=partitadoppia.idconto   "
            ' The subquery follows NumeroTransazioneOrigine and IdSedeOrigine, so the account test
            ' applies to the source transaction the distribution came from.
            Ssql = Ssql & "  where partitadoppia.numerotransazione =PartitaDoppiaRipartizioni.NumeroTransazioneOrigine"
            Ssql = Ssql & "  and partitadoppia.idsede =PartitaDoppiaRipartizioni.IdSedeOrigine"
            Ssql = Ssql & " and (     "
            Ssql = Ssql & " (conti.IdGruppi like N'C.IV.%.2' and conti.IdMacro = 3)"
            Ssql = Ssql & "   )     "
            Ssql = Ssql & "  )     "

            Ssql = Ssql & " and "
            Ssql = Ssql & " ("
            ' The project test and Stringa_Unione are grouped in parentheses and ANDed after the
            ' transitory and origin conditions.
            Ssql = Ssql & " IdProgetto = " & C_Progetto
            If S_Unione = True Then
                Ssql = Ssql & Stringa_Unione
            End If
            Ssql = Ssql & " )"
            If IsNt(Anno) = False Then
                Ssql = Ssql & "  and year(datatransazione) = " & Anno
            End If

            On Error GoTo Errore
Errore:
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If .EOF = False Then
                If IsNt(.Fields("Totale").Value) = False Then R = .Fields("Totale").Value
            End If
            .Close()
        End With
        F_PagatoLocoRipartito = R
    End Function


End Module
