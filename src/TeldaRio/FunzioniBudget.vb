' Reads project, budget-title and ledger data through ADODB, plus one pure mapping from report
' kind to financing type id. Each query function builds its SQL by string concatenation, opens a
' keyset recordset on cn, reads only the first row, closes it, and falls back to a fixed default
' when IsNt flags an argument or no usable row comes back. The query text is held in Ssql, ssq and
' sql, none of them local, so a function must finish building and opening its query before
' anything else writes the same variable. F_NumeroMaxInterimFine calls F_DateProroga halfway
' through building Ssql, which leaves Ssql intact only because F_DateProroga passes its SQL
' inline. The Contititoli lookups work as a set: F_ContaTitoli says how many title levels a
' project uses, and F_Liv1-3 and F_DesLiv1-3 fetch the title and description at each level for one
' budget item.
Imports ADODB


Module FunzioniBudget
    Public S_Unione As Boolean
    Public Stringa_Unione As String
    Public Stringa_UnioneC As String
    Public Stringa_UnioneP As String
    Public Stringa_UnioneID As String
    Public Stringa_UnioneIDProg As String
    Public Stringa_UnioneIDProposta As String
    ''' <summary>
    ''' Declared with upper bound 17, so it holds 18 dates, indices 0 through 17.
    ''' </summary>
    Public ArrDate(17) As Date
    ''' <summary>
    ''' Module-level scratch shared by every call: each builder starts with a plain assignment so
    ''' leftover text from an earlier query is discarded, and a call that reuses a variable while
    ''' another query is still being built would overwrite it.
    ''' </summary>
    Dim ssq As String
    Dim Ssql As String
    Dim DComodo As Date
#Region "Gestione Dati proggetti"
    ''' <summary>
    ''' Project ids are partitioned per site in blocks of 100: site 3 owns ids 300 to 399. Returns
    ''' the highest existing id in the site's block, or the block base (300) when the block is empty
    ''' or IsNt flags the site.
    ''' </summary>
    Public Function F_MaxIdProgetto() As Double
        Dim mrs As Recordset
        Dim RicVoceMassimo As Double = Variabili.Id_sedeglobale * 100
        If IsNt(Variabili.Id_sedeglobale) = True Then Return RicVoceMassimo
        mrs = New Recordset
        With mrs
            Ssql = "Select "
            Ssql = Ssql & " max(id) As Id"
            Ssql = Ssql & " from progetti"
            Ssql = Ssql & " where "
            Ssql = Ssql & " id between " & Variabili.Id_sedeglobale * 100
            ' BETWEEN is inclusive, so for site 3 this closes the range at ((3 + 1) * 100) - 1 =
            ' 399, keeping the next site's 400 out.
            Ssql = Ssql & " and " & ((Variabili.Id_sedeglobale + 1) * 100) - 1
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                ' MAX over zero rows still returns one row whose value is NULL, so EOF alone
                ' cannot detect an empty block; the null check keeps the block-base default.
                If IsNt(.Fields("id").Value) = False Then
                    RicVoceMassimo = .Fields("id").Value
                End If
            End If
            .Close()
        End With
        F_MaxIdProgetto = RicVoceMassimo
    End Function
    ''' <summary>
    ''' Returns Today when IsNt flags the id, but the OLE Automation zero date when the id is valid
    ''' and no project row matches. A caller can therefore tell "no id" from "unknown project".
    ''' </summary>
    Public Function F_DateStart(ByRef C_Progetto As Double) As Date
        Dim mrs As Recordset
        F_DateStart = Today
        If IsNt(C_Progetto) = True Then Exit Function
        mrs = New Recordset
        With mrs
            .Open("select * from progetti where id = " & C_Progetto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            ' Reset after the query opens, so only a valid id with no matching row yields the zero
            ' date instead of Today.
            F_DateStart = Date.FromOADate(0)
            If .EOF = False Then
                F_DateStart = .Fields("IdDateStart").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same query and field as F_DateStart, but Today is kept when no row matches rather than being
    ''' replaced by the zero date.
    ''' </summary>
    Public Function F_DateStartContab(ByRef C_Progetto As Double) As Date
        Dim mrs As Recordset
        F_DateStartContab = Today
        If IsNt(C_Progetto) = True Then Exit Function
        mrs = New Recordset
        With mrs
            .Open("select * from progetti where id = " & C_Progetto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_DateStartContab = .Fields("IdDateStart").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the project's IdDateEnd, or the OLE Automation zero date both for a flagged id and
    ''' for a project with no row.
    ''' </summary>
    Public Function F_DateEnd(ByRef C_Progetto As Double) As Date
        Dim mrs As Recordset
        F_DateEnd = Date.FromOADate(0)
        If IsNt(C_Progetto) = True Then Exit Function
        mrs = New Recordset
        With mrs
            .Open("select * from progetti where id = " & C_Progetto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            F_DateEnd = Date.FromOADate(0)
            If .EOF = False Then
                F_DateEnd = .Fields("IdDateEnd").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the project's IdDateProroga, defaulting to the OLE Automation zero date exactly like
    ''' F_DateEnd.
    ''' </summary>
    Public Function F_DateProroga(ByRef C_Progetto As Double) As Date
        Dim mrs As Recordset
        F_DateProroga = Date.FromOADate(0)
        If IsNt(C_Progetto) = True Then Exit Function
        mrs = New Recordset
        With mrs
            .Open("select * from progetti where id = " & C_Progetto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            F_DateProroga = Date.FromOADate(0)
            If .EOF = False Then
                F_DateProroga = .Fields("IdDateProroga").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Maps report kind EU ("A", "E", "I", "U"), type C_tipo and location C_Dove to a financing
    ''' type id. C_Dove = 1 picks the first id of each pair and any other value picks the second,
    ''' e.g. EU "E", C_tipo 4, C_Dove 2 gives 6. Combinations not listed, including unknown EU
    ''' codes, return 0.
    ''' </summary>
    Public Function F_IdTipoFin(ByRef EU As String, ByRef C_tipo As Double, ByRef C_Dove As Double) As Double
        F_IdTipoFin = 0
        If IsNt(C_tipo) = True Then Exit Function
        ' C_Dove is ByRef, so when IsNt flags it the caller's own variable is also set to 1.
        If IsNt(C_Dove) = True Then C_Dove = 1
        Select Case EU
            Case "A" ' Preventivo
                Select Case C_tipo
                    Case 1
                        If C_Dove = 1 Then
                            F_IdTipoFin = 1
                        Else
                            F_IdTipoFin = 2
                        End If
                End Select
            Case "E" ' Effettivo
                Select Case C_tipo
                    Case 1 ' Libera
                        If C_Dove = 1 Then
                            F_IdTipoFin = 3
                        Else
                            F_IdTipoFin = 4
                        End If
                    ' Types 2 and 3 give 7 whichever C_Dove is passed.
                    Case 2 ' Salda
                        If C_Dove = 1 Then
                            F_IdTipoFin = 7
                        Else
                            F_IdTipoFin = 7
                        End If
                    Case 3 ' Anticipo
                        If C_Dove = 1 Then
                            F_IdTipoFin = 7
                        Else
                            F_IdTipoFin = 7
                        End If
                    Case 4 ' Saldo finale
                        If C_Dove = 1 Then
                            F_IdTipoFin = 5
                        Else
                            F_IdTipoFin = 6
                        End If
                    Case 5 ' Saldo intermedio
                        If C_Dove = 1 Then
                            F_IdTipoFin = 5
                        Else
                            F_IdTipoFin = 6
                        End If
                    Case 6 ' Richiesta Inetrim
                        If C_Dove = 1 Then
                            F_IdTipoFin = 5
                        Else
                            F_IdTipoFin = 6
                        End If
                End Select
            ' Interim ignores C_tipo once it has passed the IsNt check; only C_Dove chooses
            ' between 9 and 10.
            Case "I" ' Interim
                If C_Dove = 1 Then
                    F_IdTipoFin = 9
                Else
                    F_IdTipoFin = 10
                End If
            Case "U" ' Ultimo report
                ' Types 1, 4, 5 and 6 share ids 11/13, while types 2 and 3 share 12/14.
                Select Case C_tipo
                    Case 1
                        If C_Dove = 1 Then
                            F_IdTipoFin = 11
                        Else
                            F_IdTipoFin = 13
                        End If
                    Case 2
                        If C_Dove = 1 Then
                            F_IdTipoFin = 12
                        Else
                            F_IdTipoFin = 14
                        End If
                    Case 3
                        If C_Dove = 1 Then
                            F_IdTipoFin = 12
                        Else
                            F_IdTipoFin = 14
                        End If
                    Case 4
                        If C_Dove = 1 Then
                            F_IdTipoFin = 11
                        Else
                            F_IdTipoFin = 13
                        End If
                    Case 5
                        If C_Dove = 1 Then
                            F_IdTipoFin = 11
                        Else
                            F_IdTipoFin = 13
                        End If
                    Case 6
                        If C_Dove = 1 Then
                            F_IdTipoFin = 11
                        Else
                            F_IdTipoFin = 13
                        End If
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Counts 'report' rows in datereport for the current Id_Progetto dated before the project's
    ''' extension date. When nothing is counted it returns 1: a project with no such rows forms no
    ''' group, so there is no row to read. If the project has no row, Mdate is the zero date.
    ''' </summary>
    Public Function F_NumeroMaxInterimFine() As Double
        Dim Mdate As Date
        Dim mrs As Recordset
        F_NumeroMaxInterimFine = 1
        If IsNt(Id_Progetto) = True Then Exit Function
        mrs = New Recordset
        Ssql = " SELECT     COUNT(IdData) AS Expr1"
        Ssql = Ssql & " From datereport"
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " (KindOfReport LIKE N'report') "
        Ssql = Ssql & " AND "
        ' F_DateProroga builds its SQL inline and never touches Ssql, so calling it while Ssql is
        ' half built keeps the text assembled so far.
        Mdate = F_DateProroga(Id_Progetto)
        Ssql = Ssql & " IdData < " & MinoreStringaData(Mdate)
        ' GROUP BY with HAVING on the project id yields at most one row, so a returned count is
        ' never 0.
        Ssql = Ssql & " GROUP BY ID"
        Ssql = Ssql & " Having (id = " & Id_Progetto & ")"
        With mrs
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            F_NumeroMaxInterimFine = 1
            If .EOF = False Then
                F_NumeroMaxInterimFine = .Fields("Expr1").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Sums ProventiPartners.Importo for one project in one calendar month (e.g. Mese 3 totals only
    ''' the March rows of year Anno), counting only contribution types 1 and 4. The inner join drops
    ''' projects with no progettitermine row. SUM over no rows gives NULL, which leaves 0.
    ''' </summary>
    Public Function F_PrevisioneIntroiti(ByRef C_Progetto As Double, ByRef Anno As Integer, ByRef Mese As Integer) As Double
        Dim mrs As Recordset
        F_PrevisioneIntroiti = 0
        If IsNt(C_Progetto) = True Then Exit Function
        If IsNt(Anno) = True Then Exit Function
        If IsNt(Mese) = True Then Exit Function
        mrs = New Recordset
        sql = "select "
        sql = sql & vbCrLf & " SUM(ProventiPartners.Importo) AS Previsione"
        sql = sql & vbCrLf & "     FROM         ProventiPartners "
        sql = sql & vbCrLf & "     INNER JOIN  progettitermine ON ProventiPartners.IdProgetto = progettitermine.ID"
        sql = sql & vbCrLf & "       Where (Year(ProventiPartners.idData) = " & Anno & " )"
        sql = sql & vbCrLf & "       AND (MONTH(ProventiPartners.idData) = " & Mese & " ) "
        sql = sql & vbCrLf & " AND ProventiPartners.IdProgetto = " & C_Progetto
        sql = sql & vbCrLf & " AND (ProventiPartners.idtipocontributo = 1 or ProventiPartners.idtipocontributo = 4) "
        With mrs
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("Previsione").Value) = False Then
                    F_PrevisioneIntroiti = .Fields("Previsione").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Cash carryover: debit minus credit across partitadoppia rows whose account group matches
    ''' C.IV%. Passing a site narrows this to groups matching C.IV%.2 and to that site of
    ''' competence. The date window depends on the flags, checked in order: Prima takes everything
    ''' before data, otherwise Dopo takes later years, otherwise the calendar month containing data.
    ''' </summary>
    Public Function F_RiportoCash(ByRef data As Date, ByRef C_Sede As Double, ByRef Prima As Boolean, ByRef Dopo As Boolean) As Double
        Dim mrs As Recordset
        F_RiportoCash = 0
        If IsNt(data) = True Then Exit Function
        If IsDate(data) = False Then Exit Function
        ssq = " SELECT     "
        ssq = ssq & "  SUM(C.DareRendiconto - C.AvereRendiconto) AS RiportoCassa"
        ssq = ssq & "  FROM partitadoppia AS C "
        ssq = ssq & "  inner join  conti AS A ON  a.idconto = C.idconto"
        If IsNt(C_Sede) = False Then
            ssq = ssq & " where"
            ssq = ssq & " (a.idgruppi LIKE 'C.IV%.2')"
            ssq = ssq & " and "
            ssq = ssq & "    (C.idsedecompetenza = " & C_Sede & ")"
        Else
            ssq = ssq & " where"
            ssq = ssq & " (a.idgruppi LIKE 'C.IV%')"
        End If
        If Prima = True Then
            Select Case InStr(1, LCase(ssq), "where")
                Case Is > 1
                    ssq = ssq & " and  "
                Case Else
                    ssq = ssq & " Where "
            End Select
            ssq = ssq & "  C.DataTransazione< " & MinoreStringaData(data)
        ElseIf Dopo = True Then
            Select Case InStr(1, LCase(ssq), "where")
                Case Is > 1
                    ssq = ssq & " and  "
                Case Else
                    ssq = ssq & " Where "
            End Select
            ' Compares years only, so any transaction in a calendar year after data's year is
            ' included, whatever its month.
            ssq = ssq & "   year(C.DataTransazione) > " & Year(data)
        Else
            Select Case InStr(1, LCase(ssq), "where")
                Case Is > 1
                    ssq = ssq & " and  "
                Case Else
                    ssq = ssq & " Where "
            End Select
            ssq = ssq & "   C.DataTransazione between "
            ' Day 0 of the following month is the last day of data's month. For 15 February in a
            ' non-leap year the window is 1 to 28 February. For December, month 13 rolls into
            ' January of the next year, so day 0 gives 31 December.
            DComodo = DateSerial(Year(data), Month(data), 1)
            ssq = ssq & StringaData(DComodo)
            DComodo = DateSerial(Year(data), Month(data) + 1, 0)
            ssq = ssq & "  AND "
            ssq = ssq & StringaData(DComodo)
        End If
        ' Outside the Prima case, this drops every transaction that has any row in the
        ' NomeContabilità table, matched on transaction number and site, posted to a closing or
        ' opening group. Prima keeps those entries in the running balance before data.
        If Prima = False Then
            ssq = ssq & " and     "
            ssq = ssq & " (NOT EXISTS"
            ssq = ssq & " (SELECT    Z.idconto"
            ssq = ssq & " FROM          " & NomeContabilità & " AS Z"
            ssq = ssq & " WHERE      (Z.numerotransazione = C.numerotransazione AND Z.idsede = C.idsede) "
            ssq = ssq & " and ("
            ssq = ssq & " z.IdGruppo = " & Id_GruppoChiusuraP()
            ssq = ssq & " or"
            ssq = ssq & " z.IdGruppo = " & Id_GruppoChiusuraE()
            ssq = ssq & " or"
            ssq = ssq & " z.IdGruppo = " & Id_GruppoApertura()
            ssq = ssq & " ))) "
        End If
        mrs = New Recordset
        ' Set only after the SQL is built, so errors raised by Id_GruppoChiusuraP/E or
        ' Id_GruppoApertura are not caught here. A failure while opening or reading exits with
        ' whatever value has been assigned, normally 0.
        On Error GoTo errore
Vai:
        With mrs
            .Open(ssq, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("RiportoCassa").Value) = False Then
                    F_RiportoCash = .Fields("RiportoCassa").Value
                End If
            End If
            .Close()
        End With
        Exit Function
errore:
        Exit Function
    End Function
#End Region
#Region "Descrizioni"
    ''' <summary>
    ''' Finds the first Contititoli row for the project whose budgetitem matches Stringa and returns
    ''' its level-1 description Dt1. Returns "" when an argument is flagged or no row matches.
    ''' F_DesLiv2 and F_DesLiv3 do the same for Dt2 and Dt3.
    ''' </summary>
    Public Function F_DesLiv1(ByRef idprogetto As Integer, ByRef Stringa As String) As String
        Dim mrs As New Recordset
        F_DesLiv1 = ""
        If IsNt(idprogetto) = True Then Exit Function
        If IsNt(Stringa) = True Then Exit Function
        With mrs
            sql = "select * from Contititoli"
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " Idprogetto =" & idprogetto
            sql = sql & vbCrLf & " and"
            ' Doubling apostrophes keeps the literal intact: Cost's is sent as 'Cost''s'. Because
            ' the match uses LIKE, % and _ inside Stringa still act as wildcards.
            sql = sql & vbCrLf & " budgetitem like '" & Replace(Stringa, "'", "''") & "'"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False AndAlso IsNothing.IsNt(.Fields("BudgetItem").Value) = False Then
                F_DesLiv1 = .Fields("Dt1").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same lookup as F_DesLiv1, returning the level-2 description Dt2.
    ''' </summary>
    Public Function F_DesLiv2(ByRef idprogetto As Integer, ByRef Stringa As String) As String
        Dim mrs As New Recordset
        F_DesLiv2 = ""
        If IsNt(idprogetto) = True Then Exit Function
        If IsNt(Stringa) = True Then Exit Function
        With mrs
            sql = "select * from Contititoli"
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " Idprogetto =" & idprogetto
            sql = sql & vbCrLf & " and"
            sql = sql & vbCrLf & " budgetitem like '" & Replace(Stringa, "'", "''") & "'"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False AndAlso IsNothing.IsNt(.Fields("BudgetItem").Value) = False Then
                F_DesLiv2 = .Fields("Dt2").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same lookup as F_DesLiv1, returning the level-3 description Dt3.
    ''' </summary>
    Public Function F_DesLiv3(ByRef idprogetto As Integer, ByRef Stringa As String) As String
        Dim mrs As New Recordset
        F_DesLiv3 = ""
        If IsNt(idprogetto) = True Then Exit Function
        If IsNt(Stringa) = True Then Exit Function
        With mrs
            sql = "select * from Contititoli"
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " Idprogetto =" & idprogetto
            sql = sql & vbCrLf & " and"
            sql = sql & vbCrLf & " budgetitem like '" & Replace(Stringa, "'", "''") & "'"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False AndAlso IsNothing.IsNt(.Fields("BudgetItem").Value) = False Then
                F_DesLiv3 = .Fields("Dt3").Value
            End If
            .Close()
        End With
    End Function
#End Region
#Region "Contatuore Titoli"
    ''' <summary>
    ''' Returns how many title levels the project uses: 3 if any row has T3 set, else 2 if any row
    ''' has T2 set, else 1. A flagged id also returns 1. T3 is tested first so that a project using
    ''' all three levels reports 3, not 2.
    ''' </summary>
    Public Function F_ContaTitoli(ByRef idprogetto As Double) As Integer
        Dim mrs As New Recordset
        F_ContaTitoli = 1
        If IsNt(idprogetto) = True Then Exit Function
        With mrs
            sql = "select * from Contititoli"
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " Idprogetto =" & idprogetto
            sql = sql & vbCrLf & " and"
            sql = sql & vbCrLf & " not T3 is null "
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("t3").Value) = False Then
                    F_ContaTitoli = 3
                End If
                .Close()
            Else
                ' The recordset must be closed before it can be reopened with the T2 query.
                .Close()
                sql = "select * from Contititoli"
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " Idprogetto =" & idprogetto
                sql = sql & vbCrLf & " and"
                sql = sql & vbCrLf & " not T2 is null "
                .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                If .EOF = False Then
                    If IsNt(.Fields("t2").Value) = False Then
                        F_ContaTitoli = 2
                    End If
                End If
                .Close()
            End If
        End With

    End Function
#End Region

#Region "Descrizioni T1 T2 T3"

    ''' <summary>
    ''' Same budgetitem lookup as F_DesLiv1, returning the level-1 title T1 instead of its
    ''' description. The result is "" when nothing matches.
    ''' </summary>
    Public Function F_Liv1(ByRef idprogetto As Integer, ByRef Stringa As String) As String
        Dim mrs As New Recordset
        F_Liv1 = ""
        If IsNt(idprogetto) = True Then Exit Function
        If IsNt(Stringa) = True Then Exit Function
        With mrs
            sql = "select * from Contititoli"
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " Idprogetto =" & idprogetto
            sql = sql & vbCrLf & " and"
            sql = sql & vbCrLf & " budgetitem like '" & Replace(Stringa, "'", "''") & "'"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False AndAlso IsNothing.IsNt(.Fields("BudgetItem").Value) = False Then
                F_Liv1 = .Fields("t1").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same lookup as F_Liv1, returning the level-2 title T2.
    ''' </summary>
    Public Function F_liv2(ByRef idprogetto As Integer, ByRef Stringa As String) As String
        Dim mrs As New Recordset
        F_liv2 = ""
        If IsNt(idprogetto) = True Then Exit Function
        If IsNt(Stringa) = True Then Exit Function
        With mrs
            sql = "select * from Contititoli"
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " Idprogetto =" & idprogetto
            sql = sql & vbCrLf & " and"
            sql = sql & vbCrLf & " budgetitem like '" & Replace(Stringa, "'", "''") & "'"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False AndAlso IsNothing.IsNt(.Fields("BudgetItem").Value) = False Then
                F_liv2 = .Fields("t2").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same lookup as F_Liv1, returning the level-3 title T3; F_ContaTitoli tells whether this
    ''' level is in use at all.
    ''' </summary>
    Public Function F_liv3(ByRef idprogetto As Integer, ByRef Stringa As String) As String
        Dim mrs As New Recordset
        F_liv3 = ""
        If IsNt(idprogetto) = True Then Exit Function
        If IsNt(Stringa) = True Then Exit Function
        With mrs
            sql = "select * from Contititoli"
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " Idprogetto =" & idprogetto
            sql = sql & vbCrLf & " and"
            sql = sql & vbCrLf & " budgetitem like '" & Replace(Stringa, "'", "''") & "'"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False AndAlso IsNothing.IsNt(.Fields("BudgetItem").Value) = False Then
                F_liv3 = .Fields("t3").Value
            End If
            .Close()
        End With
    End Function
#End Region
End Module
