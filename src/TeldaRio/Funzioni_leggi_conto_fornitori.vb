' Read-only lookups for accounting, ledger, contact and project data, plus one cleanup routine,
' all run against the shared ADODB connection cn (one lookup uses cn_temp). Each lookup gives back
' its default when IsNt is true for an input, opens a Recordset, reads one field from the first
' row if there is one, and closes it, so the order of calls does not matter. Several lookups build
' their query in the module-level Ssql, so any call overwrites it. Agg_F_BilancioNo uses
' F_BilancioNo and F_DataBilancio to decide whether to run, then deletes ledger, purchase and
' payslip rows older than the balance date and cleans up rows left without a parent.
Imports ADODB
Imports ADODB.CursorTypeEnum
Imports ADODB.LockTypeEnum
Imports System.DBNull
Partial Module Funzioni_leggi_conto_fornitori

    ''' <summary>
    ''' Shared query buffer. Every function that builds its query here overwrites it, so its text is
    ''' only valid until the next such call.
    ''' </summary>
    Dim Ssql As String
    Dim sqll As String
    Dim C_Temp1 As Double
    Dim C_Temp2 As Double
    Dim C_Temp3 As Double

    Public ArraySediStati() As Integer
    Public NumArrS As Integer
    Public FiltroConto As String

    ''' <summary>
    ''' Returns the group id stored in row 17 of tabellacontiutili, or 0 when that row is missing or
    ''' its IdGruppo is null.
    ''' </summary>
    Public Function F_GruppoArrotondamento() As Double
        Dim rs As Recordset
        rs = New Recordset
        F_GruppoArrotondamento = 0
        With rs
            .Open("select * from tabellacontiutili where id = 17", cn, adOpenKeyset, adLockPessimistic)
            If Not .EOF And IsNt(.Fields("IdGruppo").Value) = False Then F_GruppoArrotondamento = .Fields("IdGruppo").Value
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Runs only when the global site is not 1, F_BilancioNo flags it, and F_DataBilancio returns a
    ''' value. Ledger and purchase rows before the balance date are then removed, and payslip and
    ''' payment rows that lost their parent go after them.
    ''' </summary>
    Public Sub Agg_F_BilancioNo()
        If Id_sedeglobale = 1 Then Exit Sub
        If IsNt(Id_sedeglobale) Then Exit Sub
        If F_BilancioNo(Id_sedeglobale) = False Then Exit Sub
        If IsNt(F_DataBilancio()) Then Exit Sub

        ReDim Preserve StringaImportPd(1)
        Dim DataAppoggio As Date
        ' DateSerial keeps only year, month and day, so any time part of the balance date is
        ' dropped before it is used as a cutoff.
        DataAppoggio = DateSerial(Year(F_DataBilancio), Month(F_DataBilancio), DateAndTime.Day(F_DataBilancio))
        Dim DataAppoggio1 As Date
' Any error in the deletes below jumps here and restarts the yearly loop from its first cutoff.
ERRORE:
        DataAppoggio1 = DateSerial(2000, 1, 1)
        ' Each pass deletes ledger rows older than the current cutoff, then moves the cutoff to
        ' January 1 of the next year, until it passes the balance date.
        Do Until DataAppoggio1 > DataAppoggio
            Ssql = "delete from partitadoppia where "
            Ssql = Ssql & " datatransazione < " & StringaData(DataAppoggio1)
            On Error GoTo ERRORE
            EseguiSqlComm(Ssql)
            DataAppoggio1 = DateSerial(Year(DataAppoggio1) + 1, 1, 1)
        Loop

        Ssql = "delete from partitadoppia where "
        Ssql = Ssql & " datatransazione < " & MinoreStringaData(DataAppoggio)
        On Error GoTo ERRORE
        EseguiSqlComm(Ssql)

        ' From here on, failed deletes are ignored and the routine carries on with the next
        ' statement.
        On Error Resume Next
        EseguiSqlComm("delete from partitadoppia where datatransazione < " & MinoreStringaData(F_DataBilancio()))
        EseguiSqlComm("delete from acquisti where datatransazione < " & MinoreStringaData(F_DataBilancio()))

        EseguiSqlComm("delete from bustetesta where databusta < " & MinoreStringaData(F_DataBilancio()))

        ' Payslip headers go first because the three child deletes below keep only rows whose
        ' idbusta is still in bustetesta. Running them earlier would leave children of headers
        ' deleted here.
        Ssql = "delete from bustetesta where not exists"
        Ssql = Ssql & " (select numerotransazione from Partitadoppia B where"
        Ssql = Ssql & " b.numerotransazione= bustetesta.numerotransazione and bustetesta.idsedelocale = b.idsede"
        Ssql = Ssql & " )"
        EseguiSqlComm(Ssql)

        Ssql = "delete from bustetestapagamento where "
        Ssql = Ssql & " not exists (select idbusta from bustetesta where bustetesta.idbusta = bustetestapagamento.idbusta)"
        EseguiSqlComm(Ssql)


        Ssql = "delete from bustedettaglio where "
        Ssql = Ssql & " not exists (select idbusta from bustetesta where bustetesta.idbusta = bustedettaglio.idbusta)"
        EseguiSqlComm(Ssql)


        Ssql = "delete from bustepagairpef where not exists"
        Ssql = Ssql & " (select idbusta from bustetesta where bustetesta.idbusta = bustepagairpef.idbusta)"
        EseguiSqlComm(Ssql)

        ' Runs after the acquisti delete above, so payments of the purchases removed there are
        ' included.
        Ssql = "delete from acquistipagamenti where not exists (select idacquisto from acquisti where acquistipagamenti.idacquisto = acquisti.idacquisto)    "
        EseguiSqlComm(Ssql)

    End Sub
    ''' <summary>
    ''' Returns C_Conto itself when a conti row under project 101 has that group id, and 0
    ''' otherwise.
    ''' </summary>
    Public Function FId_GruppoOng(ByRef C_Conto) As Double
        FId_GruppoOng = 0
        If IsNt(C_Conto) Then Exit Function
        Dim rs As Recordset
        rs = New Recordset
        With rs
            .Open("select * from conti where idprogetto= 101 and idGruppo=" & C_Conto, cn, adOpenKeyset, adLockPessimistic)
            If Not .EOF Then FId_GruppoOng = .Fields("IdGruppo").Value
            .Close()
        End With
    End Function
    ''' <summary>
    ''' True only when the ElencoSediBilanci row with this id exists and its flag is True. A missing
    ''' row gives False.
    ''' </summary>
    Public Function F_BilancioNo(ByRef id) As Boolean
        F_BilancioNo = False
        If IsNt(id) Then Exit Function
        Ssql = "select * from ElencoSediBilanci"
        Ssql = Ssql & " where"
        Ssql = Ssql & " id=" & id
        Dim rs As Recordset
        rs = New Recordset
        With rs
            .Open(Ssql, cn, adOpenKeyset, adLockPessimistic)
            If Not rs.EOF Then
                If rs.Fields("flag").Value = True Then F_BilancioNo = True
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same test as F_BilancioNo, but it reads the table through cn_temp instead of cn.
    ''' </summary>
    Public Function F_BilancioMdbNo(ByRef id) As Boolean
        F_BilancioMdbNo = False
        If IsNt(id) Then Exit Function
        Ssql = "select * from ElencoSediBilanci"
        Ssql = Ssql & " where"
        Ssql = Ssql & " id=" & id
        Dim rs As Recordset
        rs = New Recordset
        With rs
            .Open(Ssql, cn_temp, adOpenKeyset, adLockPessimistic)
            If Not rs.EOF Then
                If rs.Fields("flag").Value = True Then F_BilancioMdbNo = True
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Finds the first gruppicogericlcee row, by idcodice order, whose code starts with IdGruppi.
    ''' For example, IdGruppi 12 becomes the pattern "12%", which matches 12, 120 and 1234. The
    ''' result is that row's conto, or "" when nothing matches.
    ''' </summary>
    Public Function F_Cee(ByRef IdGruppi, ByRef IdMacro) As String
        F_Cee = ""
        If IsNt(IdGruppi) Then Exit Function
        If IsNt(IdMacro) Then Exit Function
        Ssql = "select * from gruppicogericlcee"
        Ssql = Ssql & " where"
        Ssql = Ssql & " idmacroconticoge=" & IdMacro
        Ssql = Ssql & " and idcodice like ?"
        Ssql = Ssql & " order by idcodice"

        Dim ValoreCodice As String
        ValoreCodice = IdGruppi & "%"
        Dim cmd As Command
        cmd = New Command
        cmd.ActiveConnection = cn
        cmd.CommandText = Ssql
        cmd.CommandType = CommandTypeEnum.adCmdText
        ' The value goes in as a bound parameter. Its declared size is at least 1, so an empty
        ' pattern still gives a valid parameter size.
        cmd.Parameters.Append(cmd.CreateParameter("idcodice", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(Len(ValoreCodice), 1), ValoreCodice))

        Dim rs As Recordset
        rs = New Recordset
        With rs
            .Open(cmd, , adOpenKeyset, adLockPessimistic)
            If Not rs.EOF Then
                F_Cee = rs.Fields("conto").Value
            End If
            .Close()
        End With

    End Function

    ''' <summary>
    ''' Next receipt number for a year: the highest NrRicevuta recorded for that year plus one.
    ''' </summary>
    Public Function F_NumeroRicevuta(ByRef Anno) As Double
        ' Any error, such as a failed open, returns 0.
        On Error Resume Next
        F_NumeroRicevuta = 0
        If IsNt(Anno) Then Exit Function
        Dim rs1 As Recordset
        rs1 = New Recordset
        With rs1
            .Open("select max(NrRicevuta) as Numero from donazioniincassi where year(datadonazione) = " & Anno, cn, adOpenKeyset, adLockPessimistic)
            If Err.Number <> 0 Then Exit Function
            If .EOF Then
                F_NumeroRicevuta = (Anno * 1000000) + 1
            Else
                ' MAX over no rows still returns one row holding NULL, so an empty year usually
                ' reaches this branch. The first number for year Y is Y × 1000000 + 1.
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
    ''' Looks only at the last character of the value's text, so 14 gives True and 15 gives False.
    ''' </summary>
    Public Function F_Pari(ByRef numero) As Boolean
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
    ''' Returns the competence site of a transaction. When more than one value is present, grouping
    ''' lists each value once and the first row wins. Null inputs or no rows give 1.
    ''' </summary>
    Public Function F_sedeCompetenza(ByRef N_Transazione, ByRef idsede) As Double
        F_sedeCompetenza = 1
        If IsNt(N_Transazione) Then Exit Function
        If IsNt(idsede) Then Exit Function

        Dim rs As Recordset
        rs = New Recordset
        With rs
            .Open("select idSedeCompetenza from partitadoppia where idsede = " & idsede & " and numerotransazione = " & N_Transazione & " group by idsedecompetenza", cn, adOpenKeyset, adLockPessimistic)

            If Not .EOF Then F_sedeCompetenza = rs.Fields("IdSedeCompetenza").Value
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same lookup as F_sedeCompetenza but for the administrative site, with the same default of 1.
    ''' </summary>
    Public Function F_sedeAmm(ByRef N_Transazione, ByRef idsede) As Double
        F_sedeAmm = 1
        If IsNt(N_Transazione) Then Exit Function
        If IsNt(idsede) Then Exit Function

        Dim rs As Recordset
        rs = New Recordset
        With rs
            .Open("select idSedeamm from partitadoppia where idsede = " & idsede & " and numerotransazione = " & N_Transazione & " group by idsedeamm", cn, adOpenKeyset, adLockPessimistic)
            If Not .EOF Then F_sedeAmm = rs.Fields("IdSedeAmm").Value
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same pattern, returning the transaction's project. The default is 101.
    ''' </summary>
    Public Function F_ProgettoRendiconto(ByRef N_Transazione, ByRef idsede) As Double
        F_ProgettoRendiconto = 101
        If IsNt(N_Transazione) Then Exit Function
        If IsNt(idsede) Then Exit Function

        Dim rs As Recordset
        rs = New Recordset
        With rs
            .Open("select IdProgetto from partitadoppia where idsede = " & idsede & " and numerotransazione = " & N_Transazione & " group by IdProgetto", cn, adOpenKeyset, adLockPessimistic)
            If Not .EOF Then F_ProgettoRendiconto = rs.Fields("IdProgetto").Value
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Contact name from nomesocietà, or "" when no contact matches.
    ''' </summary>
    Public Function RagioneSociale(ByRef idContatto) As String
        RagioneSociale = ""
        If IsNt(idContatto) Then Exit Function

        Dim rs As Recordset
        rs = New Recordset
        With rs
            .Open("select * from contatti where idcontatto = " & idContatto, cn, adOpenKeyset, adLockPessimistic)
            If Not .EOF Then RagioneSociale = .Fields("nomesocietà").Value
            .Close()
        End With
    End Function
    ''' <summary>
    ''' The default comes from CondividiSedi converted to an integer. A site listed in
    ''' AreeGeograficheSede always gives -1 instead.
    ''' </summary>
    Public Function F_Coordinamento(ByRef C_Sede) As Double
        F_Coordinamento = 0
        F_Coordinamento = CInt(CondividiSedi)
        If IsNt(C_Sede) Then Exit Function

        Dim rs As Recordset
        rs = New Recordset
        ' This local Ssql hides the module-level one, so this call leaves the shared buffer
        ' unchanged.
        Dim Ssql As String
        Ssql = "select * from AreeGeograficheSede "
        Ssql = Ssql & " where IdSede=" & C_Sede
        With rs
            .Open(Ssql, cn, adOpenKeyset, adLockPessimistic)
            If Not .EOF Then F_Coordinamento = -1
            .Close()
        End With
    End Function


    ''' <summary>
    ''' Main site of C_Sede according to AreeGeografiche, or 0 when it has none.
    ''' </summary>
    Public Function F_IdeSedePrincipale(ByRef C_Sede) As Double
        F_IdeSedePrincipale = 0
        If IsNt(C_Sede) Then Exit Function
        Dim rs As Recordset
        rs = New Recordset
        Ssql = "select * from AreeGeografiche "
        Ssql = Ssql & " where IdSede =" & C_Sede
        With rs
            .Open(Ssql, cn, adOpenKeyset, adLockPessimistic)
            If Not .EOF Then F_IdeSedePrincipale = rs.Fields("IdSedePrincipale").Value
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Project status from progettitermine. A missing row or a null IdStato gives 1.
    ''' </summary>
    Public Function F_Stato(ByRef C_Progetto) As Double
        Dim rs As Recordset
        rs = New Recordset
        F_Stato = 1
        If IsNt(C_Progetto) Then Exit Function
        Ssql = "select * from progettitermine "
        Ssql = Ssql & " where id =" & C_Progetto
        With rs
            .Open(Ssql, cn, adOpenKeyset, adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(rs.Fields("IdStato").Value) Then F_Stato = rs.Fields("IdStato").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Contact status, with the same default of 1 for a missing row or a null IdStato.
    ''' </summary>
    Public Function F_StatoContatto(ByRef C_Contatto) As Double
        Dim rs As Recordset
        rs = New Recordset
        F_StatoContatto = 1
        If IsNt(C_Contatto) Then Exit Function
        Ssql = "select * from contatti"
        Ssql = Ssql & " where idcontatto =" & C_Contatto
        With rs
            .Open(Ssql, cn, adOpenKeyset, adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(rs.Fields("IdStato").Value) Then F_StatoContatto = rs.Fields("IdStato").Value
            End If
            .Close()
        End With
    End Function


    ''' <summary>
    ''' The return type is String, so the numeric default 0 comes back as "0".
    ''' </summary>
    Public Function F_OrdineBilancio(ByRef IdMacro) As String

        F_OrdineBilancio = 0
        If IsNt(IdMacro) Then Exit Function
        Dim rs As Recordset
        rs = New Recordset
        With rs
            .Open("select * from OrdineBilancio where IDMacroContiCoge= " & IdMacro, cn, adOpenKeyset, adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(rs.Fields("IdMacro").Value) Then
                    F_OrdineBilancio = rs.Fields("IdMacro").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns conto from the first gruppicogericlcee row that matches IdCodice, after
    ''' Controlla_Likestringa prepares it, under the given macro account. Otherwise it returns "".
    ''' </summary>
    Public Function F_GruppoBilancio(ByRef IdMacro, ByRef IdCodice) As String

        F_GruppoBilancio = ""
        If IsNt(IdMacro) Then Exit Function
        If IsNt(IdCodice) Then Exit Function
        Dim rs As Recordset
        rs = New Recordset
        With rs
            .Open("select * from gruppicogericlcee where idmacroconticoge= " & IdMacro & " and idcodice like '" & Controlla_Likestringa(IdCodice) & "'", cn, adOpenKeyset, adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(rs.Fields("conto").Value) Then
                    F_GruppoBilancio = rs.Fields("conto").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Report account of the conti row with this group id, or "".
    ''' </summary>
    Public Function F_GruppoReport(ByRef IdMacro) As String

        F_GruppoReport = ""
        If IsNt(IdMacro) Then Exit Function

        Dim rs As Recordset
        rs = New Recordset
        With rs
            .Open("select * from conti where IdGruppo= " & IdMacro, cn, adOpenKeyset, adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(rs.Fields("ContoReport").Value) Then
                    F_GruppoReport = rs.Fields("ContoReport").Value
                End If
            End If
            .Close()
        End With
    End Function
    

    ''' <summary>
    ''' First distinct positive recipient id found in donazioniaperte for the project, or 0.
    ''' </summary>
    Public Function F_idDestinatario(ByRef C_Progetto) As Double
        F_idDestinatario = 0
        If IsNt(C_Progetto) Then Exit Function
        Dim rs As Recordset
        rs = New Recordset
        With rs
            .Open("select iddestinatario from donazioniaperte where iddestinatario > 0 and idprogetto = " & C_Progetto & " group by iddestinatario", cn, adOpenKeyset, adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(rs.Fields("iddestinatario").Value) Then F_idDestinatario = rs.Fields("iddestinatario").Value
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Same lookup as F_idDestinatario, for the contact person id.
    ''' </summary>
    Public Function F_idReferente(ByRef C_Progetto) As Double
        F_idReferente = 0
        If IsNt(C_Progetto) Then Exit Function
        Dim rs As Recordset
        rs = New Recordset
        With rs
            .Open("select idReferente from donazioniaperte where idReferente > 0 and idprogetto = " & C_Progetto & " group by idReferente", cn, adOpenKeyset, adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(rs.Fields("idReferente").Value) Then F_idReferente = rs.Fields("idReferente").Value
            End If
            .Close()
        End With
    End Function

End Module
