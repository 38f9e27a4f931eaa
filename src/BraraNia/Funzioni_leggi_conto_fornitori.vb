' Looks up and maintains accounting data through ADO. Most functions build a SQL string, open a
' recordset on the shared connection cn (F_BilancioMdbNo uses cn_temp), and return a field of the
' first row. They fall back to a fixed default when IsNt rejects the input or no row matches.
' Numbers are embedded through NumeroSql and text by doubling single quotes. Agg_F_BilancioNo is
' the only routine here that writes: it purges rows dated before the balance date for the current
' site, then deletes child rows left without a parent. Many routines build their query in the
' module-level Ssql, so each such call overwrites the text left by the previous one.
Imports ADODB
Imports System.Globalization

Partial Module Funzioni_leggi_conto_fornitori
    ''' <summary>
    ''' Shared query buffer reused by many routines in this module; its content is only meaningful
    ''' right after the routine that built it.
    ''' </summary>
    Dim Ssql As String
    Dim sqll As String
    ' Bilancio
    Dim C_Temp1 As Double
    Dim C_Temp2 As Double
    Dim C_Temp3 As Double
    Public ArraySediStati() As Integer
    Public NumArrS As Integer
    Public FiltroConto As String
    ''' <summary>
    ''' Converts to Decimal and prints with the invariant culture, so the decimal separator is
    ''' always a dot whatever the user's locale; for example, 3.5 becomes "3.5" and never "3,5".
    ''' Input CDec cannot convert raises an exception instead of reaching the SQL text.
    ''' </summary>
    Private Function NumeroSql(ByVal valore As Object) As String
        Return CDec(valore).ToString(CultureInfo.InvariantCulture)
    End Function
    ''' <summary>
    ''' Purges data older than F_DataBilancio for the current site (Id_sedeGlobale). It does nothing
    ''' for site 1, for a site IsNt rejects, for a site F_BilancioNo does not flag, or when the
    ''' balance date is rejected by IsNt.
    ''' </summary>
    Public Sub Agg_F_BilancioNo()
        If Id_sedeGlobale = 1 Then Exit Sub
        If IsNt(Id_sedeGlobale) Then Exit Sub
        ' verifico se la sede va considerata in bilancio
        If Not F_BilancioNo(Id_sedeGlobale) Then Exit Sub
        Dim TempData1 As Date
        If IsNt(F_DataBilancio()) Then Exit Sub
        ' Resets StringaImportPd to a two-element array before the purge.
        ReDim StringaImportPd(1)
        Dim TempData As Date
        ' Rebuilds the balance date through DateSerial from its year, month and day, so any
        ' time-of-day part is dropped before the comparisons.
        TempData1 = DateSerial(Year(F_DataBilancio), Month(F_DataBilancio), DateAndTime.Day(F_DataBilancio))
PrimaParte:
        ' Deletes in yearly steps: each pass removes rows dated before 1 January of the current
        ' step year, starting from 2000. With a cutoff in year Y, the passes cover 2000, 2001 … Y,
        ' and the loop stops when the step reaches 1 January of Y+1.
        TempData = DateSerial(2000, 1, 1)
        Do While TempData <= TempData1
            Ssql = "delete from partitadoppia where "
            Ssql = Ssql & " datatransazione < " & StringaData(TempData)
            ' Any error in a delete jumps back to PrimaParte, which restarts the yearly sequence
            ' from 2000.
            On Error GoTo PrimaParte
            EseguiSQLcomm(Ssql)
            TempData = DateSerial(Year(TempData) + 1, 1, 1)
        Loop
        Ssql = "delete from partitadoppia where "
        ' Final step removes everything before the exact cutoff day, covering the part of year Y
        ' after 1 January.
        Ssql = Ssql & " datatransazione < " & MinoreStringaData(TempData1)
        On Error GoTo PrimaParte
        EseguiSQLcomm(Ssql)


        ' From here errors are ignored, so a failing delete does not stop the cleanup that
        ' follows.
        On Error Resume Next
        EseguiSQLcomm("delete from partitadoppia where datatransazione < " & MinoreStringaData(F_DataBilancio))
        EseguiSQLcomm("delete from acquisti where datatransazione < " & MinoreStringaData(F_DataBilancio))
        EseguiSQLcomm("delete from bustetesta where databusta < " & MinoreStringaData(F_DataBilancio))

        ' Removes envelope headers whose transaction no longer exists in partitadoppia for the
        ' same site. This has to run before the three child-table deletes below, which check
        ' against the pruned bustetesta.
        Ssql = "delete from bustetesta where not exists"
        Ssql = Ssql & " (select numerotransazione from Partitadoppia B where"
        Ssql = Ssql & " b.numerotransazione= bustetesta.numerotransazione and bustetesta.idsedelocale = b.idsede"
        Ssql = Ssql & " )"
        EseguiSQLcomm(Ssql)
        Ssql = "delete from bustetestapagamento where "
        Ssql = Ssql & " not exists (select idbusta from bustetesta where bustetesta.idbusta = bustetestapagamento.idbusta)"
        EseguiSQLcomm(Ssql)
        Ssql = "delete from bustedettaglio where "
        Ssql = Ssql & " not exists (select idbusta from bustetesta where bustetesta.idbusta = bustedettaglio.idbusta)"
        EseguiSQLcomm(Ssql)
        Ssql = "delete from bustepagairpef where not exists"
        Ssql = Ssql & " (select idbusta from bustetesta where bustetesta.idbusta = bustepagairpef.idbusta)"
        EseguiSQLcomm(Ssql)
        ' Removes purchase payments whose purchase was deleted by the acquisti purge above.
        Ssql = "delete from acquistipagamenti where not exists (select idacquisto from acquisti where acquistipagamenti.idacquisto = acquisti.idacquisto)    "
        EseguiSQLcomm(Ssql)


    End Sub
    ''' <summary>
    ''' Returns the idconto of an account in project 10000001 whose IdGruppo equals C_Conto. It
    ''' returns 0 when the input is rejected or no account matches; with several matches, the first
    ''' row returned is used.
    ''' </summary>
    Public Function FId_contoOng(ByRef C_Conto As Object) As Double
        FId_contoOng = 0
        If IsNt(C_Conto) Then
        Else

            Dim AdoRs2 As ADODB.Recordset
            AdoRs2 = New ADODB.Recordset
            With AdoRs2
                .Open("select * from conti where idprogetto= 10000001 and IdGruppo=" & NumeroSql(C_Conto), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                If .EOF = False Then
                    FId_contoOng = .Fields("idconto").Value
                End If
                .Close()

            End With
        End If

    End Function

    ' Bilancio al
    Public Function F_BilancioNo(ByRef id As Object) As Boolean
        F_BilancioNo = False
        If IsNt(id) Then Exit Function
        Ssql = "select * from ElencoSediBilanci"
        Ssql = Ssql & " where"
        Ssql = Ssql & " id=" & NumeroSql(id)
        Dim AdoRs2 As ADODB.Recordset
        AdoRs2 = New ADODB.Recordset
        With AdoRs2
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If .Fields("flag").Value = True Then F_BilancioNo = True
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same check as F_BilancioNo, but run against cn_temp instead of cn.
    ''' </summary>
    Public Function F_BilancioMdbNo(ByRef id As Object) As Boolean
        F_BilancioMdbNo = False
        If IsNt(id) Then Exit Function
        Ssql = "select * from ElencoSediBilanci"
        Ssql = Ssql & " where"
        Ssql = Ssql & " id=" & NumeroSql(id)
        Dim AdoRs2 As ADODB.Recordset
        AdoRs2 = New ADODB.Recordset
        With AdoRs2
            .Open(Ssql, cn_temp, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If .Fields("flag").Value = True Then F_BilancioMdbNo = True
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Prefix search: IdGruppi gets a trailing % and its quotes are doubled. For example, "12"
    ''' matches codes 12, 120 and 1234, and ordering by idcodice returns the conto of the lowest
    ''' matching code. The result is "" when either input is rejected or nothing matches.
    ''' </summary>
    Public Function F_Cee(ByRef IdGruppi As Object, ByRef IdMacro As Object) As String
        F_Cee = ""
        If IsNt(IdGruppi) Then Exit Function
        If IsNt(IdMacro) Then Exit Function
        Ssql = "select * from gruppicogericlcee"
        Ssql = Ssql & " where"
        Ssql = Ssql & " idmacroconticoge=" & NumeroSql(IdMacro)
        Ssql = Ssql & " and idcodice like '" & Replace(IdGruppi, "'", "''") & "%'"
        Ssql = Ssql & " order by idcodice"
        Dim AdoRs2 As ADODB.Recordset
        AdoRs2 = New ADODB.Recordset
        With AdoRs2
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_Cee = .Fields("conto").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Proposes the next receipt number for a year. Receipts are numbered Anno × 1000000 +
    ''' sequence, so with no receipts yet for Anno = 7 the result is 7000001; otherwise it is the
    ''' year's highest NrRicevuta plus 1.
    ''' </summary>
    Public Function F_NumeroRicevuta(ByRef Anno As Object) As Double

        On Error Resume Next
        F_NumeroRicevuta = 0
        If IsNt(Anno) Then Exit Function
        Dim AdoRs2 As ADODB.Recordset
        AdoRs2 = New ADODB.Recordset
        With AdoRs2
            .Open("select max(NrRicevuta) as Numero from donazioniincassi where year(datadonazione) = " & NumeroSql(Anno), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            ' Errors are suppressed above, so a failed query returns 0 here instead of raising.
            If Err.Number <> 0 Then Exit Function
            If .EOF Then
                F_NumeroRicevuta = (Anno * 1000000) + 1
            Else
                ' MAX over an empty set yields one row with a null value, not an empty recordset,
                ' so this branch is what starts a new year's numbering.
                If IsNt(.Fields("numero").Value) Then
                    F_NumeroRicevuta = (Anno * 1000000) + 1
                Else
                    F_NumeroRicevuta = .Fields("numero").Value + 1
                End If
            End If

            .Close()

        End With

    End Function
    ''' <summary>
    ''' Tests the last character of the value's text form for an even digit. For example, 14 ends in
    ''' "4" and gives True, while 7 gives False. Input rejected by IsNt, or text ending in anything
    ''' other than an even digit, gives False.
    ''' </summary>
    Public Function F_Pari(ByRef numero As Object) As Boolean
        On Error Resume Next
        F_Pari = False
        If IsNt(numero) Then Exit Function
        If Right(numero, 1) = "0" Then F_Pari = True
        If Right(numero, 1) = "2" Then F_Pari = True
        If Right(numero, 1) = "4" Then F_Pari = True
        If Right(numero, 1) = "6" Then F_Pari = True
        If Right(numero, 1) = "8" Then F_Pari = True

    End Function

    ''' <summary>
    ''' Reads the distinct IdSedeCompetenza values of a transaction's rows for a site and returns
    ''' the first. It returns 1 when either input is rejected or the transaction has no rows.
    ''' </summary>
    Public Function F_sedeCompetenza(ByRef N_Transazione As Object, ByRef idsede As Object) As Double
        F_sedeCompetenza = 1
        If IsNt(N_Transazione) Then Exit Function
        If IsNt(idsede) Then Exit Function
        Dim AdoRs2 As ADODB.Recordset
        AdoRs2 = New ADODB.Recordset
        With AdoRs2
            .Open("select idSedeCompetenza from partitadoppia where idsede = " & NumeroSql(idsede) & " and numerotransazione = " & NumeroSql(N_Transazione) & " group by idsedecompetenza", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .eof = False Then
                F_sedeCompetenza = .fields("IdSedeCompetenza").value
            End If
            .close()
        End With
    End Function
    ''' <summary>
    ''' Same pattern as F_sedeCompetenza but for IdSedeAmm, again defaulting to 1.
    ''' </summary>
    Public Function F_sedeAmm(ByRef N_Transazione As Object, ByRef idsede As Object) As Double
        F_sedeAmm = 1
        If IsNt(N_Transazione) Then Exit Function
        If IsNt(idsede) Then Exit Function
        Dim AdoRs2 As ADODB.Recordset
        AdoRs2 = New ADODB.Recordset
        With AdoRs2
            .Open("select idSedeamm from partitadoppia where idsede = " & NumeroSql(idsede) & " and numerotransazione = " & NumeroSql(N_Transazione) & " group by idsedeamm", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .eof = False Then
                F_sedeAmm = .fields("IdSedeAmm").value
            End If
            .close()
        End With
    End Function
    ''' <summary>
    ''' Same pattern for idProgettoRendiconto. Its default of 10000001 is the same project value
    ''' FId_contoOng filters on.
    ''' </summary>
    Public Function F_ProgettoRendiconto(ByRef N_Transazione As Object, ByRef idsede As Object) As Double
        F_ProgettoRendiconto = 10000001
        If IsNt(N_Transazione) Then Exit Function
        If IsNt(idsede) Then Exit Function
        Dim AdoRs2 As ADODB.Recordset
        AdoRs2 = New ADODB.Recordset
        With AdoRs2

            .Open("select idProgettoRendiconto from partitadoppia where idsede = " & NumeroSql(idsede) & " and numerotransazione = " & NumeroSql(N_Transazione) & " group by idProgettoRendiconto", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .eof = False Then
                F_ProgettoRendiconto = .fields("idprogettorendiconto").value
            End If

            .close()
        End With
    End Function
    ''' <summary>
    ''' Returns the nomesocietà field of the contact, or "" when the id is rejected or no contact
    ''' matches.
    ''' </summary>
    Public Function RagioneSociale(ByRef idContatto As Object) As String
        RagioneSociale = ""
        If IsNt(idContatto) Then Exit Function
        Dim AdoRs2 As ADODB.Recordset
        AdoRs2 = New ADODB.Recordset
        With AdoRs2
            .Open("select * from contatti where idcontatto = " & NumeroSql(idContatto), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .eof = False Then
                RagioneSociale = .fields("nomesocietà").value
            End If
            .close()
        End With

    End Function
    ''' <summary>
    ''' Returns the contact's Badge, leaving "" when the contact is missing or its badge is rejected
    ''' by IsNt.
    ''' </summary>
    Public Function F_Badge(ByRef idContatto As Object) As String
        F_Badge = ""
        If IsNt(idContatto) Then Exit Function
        Dim AdoRs2 As ADODB.Recordset
        AdoRs2 = New ADODB.Recordset
        With AdoRs2
            .Open("select * from contatti where idcontatto = " & NumeroSql(idContatto), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .eof = False Then
                If IsNt(.fields("Badge").value) = False Then F_Badge = .fields("Badge").value
            End If
            .close()
        End With

    End Function
    ''' <summary>
    ''' Reverse of F_Badge: finds a contact by exact badge text, with quotes doubled. It returns
    ''' that contact's idContatto, or 0 when nothing matches; with duplicate badges, the first row
    ''' returned wins.
    ''' </summary>
    Public Function F_IdBadge(ByRef Badge As Object) As Double
        F_IdBadge = 0
        If IsNt(Badge) Then Exit Function
        Dim AdoRs2 As ADODB.Recordset
        AdoRs2 = New ADODB.Recordset
        With AdoRs2
            .Open("select * from contatti where badge = '" & Replace(Badge, "'", "''") & "'", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .eof = False Then
                F_IdBadge = .fields("idContatto").value
            End If
            .close()
        End With

    End Function
    ''' <summary>
    ''' Starts from CondividiSedi, which is also what a rejected site returns. When
    ''' AreeGeograficheSede has a row for the site, the result becomes True, which VB stores in this
    ''' Double as -1.
    ''' </summary>
    Public Function F_Coordinamento(ByRef C_Sede As Object) As Double
        F_Coordinamento = 0
        F_Coordinamento = CondividiSedi
        If IsNt(C_Sede) Then Exit Function
        Dim appoggio As ADODB.Recordset
        ' Local variable that hides the module-level sqll, so this function leaves the shared one
        ' untouched.
        Dim sqll As String
        appoggio = New ADODB.Recordset

        sqll = "select * from AreeGeograficheSede "
        sqll = sqll & " where IdSede=" & NumeroSql(C_Sede)
        appoggio.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If appoggio.EOF = False Then
            F_Coordinamento = True
        End If

        appoggio.Close()
    End Function
    ''' <summary>
    ''' Maps a site to its IdSedePrincipale through AreeGeografiche; the result is 0 when the site
    ''' is rejected or has no row there.
    ''' </summary>
    Public Function F_IdeSedePrincipale(ByRef C_Sede As Object) As Double

        F_IdeSedePrincipale = 0

        If IsNt(C_Sede) Then Exit Function
        Dim appoggio As ADODB.Recordset


        appoggio = New ADODB.Recordset

        Ssql = "select * from AreeGeografiche "
        Ssql = Ssql & " where IdSede =" & NumeroSql(C_Sede)
        appoggio.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If appoggio.EOF = False Then
            F_IdeSedePrincipale = appoggio.Fields("IdSedePrincipale").Value
        End If

        appoggio.Close()

    End Function
    ''' <summary>
    ''' Reads IdStato of a progettitermine row. The result is 1 when the project id is rejected, the
    ''' row is missing or its IdStato is null.
    ''' </summary>
    Public Function F_Stato(ByRef C_Progetto As Object) As Double
        Dim appoggio As ADODB.Recordset

        appoggio = New ADODB.Recordset
        F_Stato = 1
        If IsNt(C_Progetto) Then Exit Function

        Ssql = "select * from progettitermine "
        Ssql = Ssql & " where id =" & NumeroSql(C_Progetto)
        appoggio.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If appoggio.EOF = False Then
            If IsNt(appoggio.Fields("IdStato").Value) = False Then F_Stato = appoggio.Fields("IdStato").Value
        End If

        appoggio.Close()
    End Function
    ''' <summary>
    ''' Same as F_Stato but for a contact's IdStato in contatti, also defaulting to 1.
    ''' </summary>
    Public Function F_StatoContatto(ByRef C_Contatto As Object) As Double
        Dim appoggio As ADODB.Recordset

        appoggio = New ADODB.Recordset
        F_StatoContatto = 1
        If IsNt(C_Contatto) Then Exit Function

        Ssql = "select * from contatti"
        Ssql = Ssql & " where idcontatto =" & NumeroSql(C_Contatto)
        appoggio.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If appoggio.EOF = False Then
            If IsNt(appoggio.Fields("IdStato").Value) = False Then F_StatoContatto = appoggio.Fields("IdStato").Value
        End If

        appoggio.Close()
    End Function
    ''' <summary>
    ''' The result type is String, so the initial 0 is returned as "0" when IdMacro is rejected, no
    ''' row matches or IdMacro is null in the row.
    ''' </summary>
    Public Function F_OrdineBilancio(ByRef IdMacro As Object) As String
        F_OrdineBilancio = 0
        If IsNt(IdMacro) Then Exit Function
        Dim AdoRs2 As ADODB.Recordset
        AdoRs2 = New ADODB.Recordset
        With AdoRs2
            .Open("select * from OrdineBilancio where IDMacroContiCoge= " & NumeroSql(IdMacro), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.fields("IdMacro").value) = False Then F_OrdineBilancio = .fields("IdMacro").value
            End If
            .Close()

        End With
    End Function
    ''' <summary>
    ''' Unlike F_Cee, no % is appended here and there is no ordering; the pattern is whatever
    ''' Controlla_Likestringa makes of IdCodice. The conto of the first row returned is used, or ""
    ''' when there is none or it is null.
    ''' </summary>
    Public Function F_ContoBilancio(ByRef IdMacro As Object, ByRef IdCodice As Object) As String
        F_ContoBilancio = ""
        If IsNt(IdMacro) Then Exit Function
        If IsNt(IdCodice) Then Exit Function
        Dim AdoRs2 As ADODB.Recordset
        AdoRs2 = New ADODB.Recordset
        With AdoRs2
            .Open("select * from gruppicogericlcee where idmacroconticoge= " & NumeroSql(IdMacro) & " and idcodice like '" & Controlla_Likestringa(IdCodice) & "'", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.fields("conto").value) = False Then F_ContoBilancio = .fields("conto").value
            End If
            .Close()

        End With

    End Function
    ''' <summary>
    ''' Looks up the account whose idconto equals the IdMacro argument and returns its ContoReport.
    ''' The result is "" when the argument is rejected, the account is missing or the field is null.
    ''' </summary>
    Public Function F_ContoReport(ByRef IdMacro As Object) As String
        F_ContoReport = ""
        If IsNt(IdMacro) Then Exit Function
        Dim AdoRs2 As ADODB.Recordset
        AdoRs2 = New ADODB.Recordset
        With AdoRs2
            .Open("select * from conti where idconto= " & NumeroSql(IdMacro), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.fields("ContoReport").value) = False Then F_ContoReport = .fields("ContoReport").value
            End If
            .Close()

        End With

    End Function


End Module
