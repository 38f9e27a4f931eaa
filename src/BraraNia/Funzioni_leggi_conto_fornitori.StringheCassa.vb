' Builds SQL WHERE fragments that select accounts by their IdGruppi code (cash, bank and
' financial-cash groups). It also reads configured account and group ids from fixed rows of
' TabellaContiUtiliTransfersHq and TabellaContiUtili, and keeps done/not-done flags in flagfatto.
' Finally it issues badge codes of the form two-letter contact-type prefix, two-digit site number
' and five-digit sequence, recording the last issued badge per prefix in ContatoreBadge. The
' queries rely on the shared connection cn (cn_temp for contatti), the shared Ssql string and the
' shared recordset rrcd3. F_NewBadgeTemp calls F_BadgeOk before F_BadgeSave, and each closes rrcd3
' before returning so the next one can open it again.
Partial Module Funzioni_leggi_conto_fornitori
    ''' <summary>
    ''' The resulting fragment has the form (A AND B) OR (C AND D), because AND binds tighter than
    ''' OR. The column compared with 3 and 2 is IDMastro when Tabella is "conti" in any letter case,
    ''' and IDMacro otherwise; that column carries no table prefix. For example, Tabella "Conti"
    ''' gives " ((Conti.IdGruppi LIKE N'C.IV.%')  AND ( IDMastro = 3) OR (Conti.IdGruppi =
    ''' N'D.03.I')  AND ( IDMastro  = 2) )".
    ''' </summary>
    Function StringaIdGruppoBanca(ByRef Tabella As String) As String
        Dim Stringa As String
        StringaIdGruppoBanca = ""
        Stringa = " ("
        Stringa = Stringa & "(" & Tabella & ".IdGruppi LIKE N'C.IV.%') "
        Stringa = Stringa & " AND ("
        If LCase(Tabella) = "conti" Then
            Stringa = Stringa & " IDMastro "
        Else
            Stringa = Stringa & " IDMacro "
        End If
        Stringa = Stringa & "= 3) OR"
        Stringa = Stringa & " (" & Tabella & ".IdGruppi = N'D.03.I') "
        Stringa = Stringa & " AND ("
        If LCase(Tabella) = "conti" Then
            Stringa = Stringa & " IDMastro "
        Else
            Stringa = Stringa & " IDMacro "
        End If
        Stringa = Stringa & " = 2) "
        Stringa = Stringa & ")"
        StringaIdGruppoBanca = Stringa
    End Function
    ''' <summary>
    ''' Matches only the two exact codes C.IV.2.2 and C.IV.3.2, with no wildcard.
    ''' </summary>
    Function StringaCassaLoco() As String
        Dim Stringa As String
        StringaCassaLoco = ""
        Stringa = " ((IdGruppi = N'C.IV.2.2') OR"
        Stringa = Stringa & " (IdGruppi = N'C.IV.3.2'))"
        StringaCassaLoco = Stringa
    End Function
    ''' <summary>
    ''' The trailing % accepts any code that starts with C.IV.2. or C.IV.3., such as C.IV.2.1 or
    ''' C.IV.3.2.
    ''' </summary>
    Function StringaCassa() As String
        Dim Stringa As String
        StringaCassa = ""
        Stringa = " ((IdGruppi Like N'C.IV.2.%')  OR"
        Stringa = Stringa & " (IdGruppi Like N'C.IV.3.%'))"
        StringaCassa = Stringa
    End Function
    ''' <summary>
    ''' These LIKE patterns contain no wildcard, so they match only the exact codes C.IV.2.1 and
    ''' C.IV.3.1.
    ''' </summary>
    Function StringaCassaItalia() As String
        Dim Stringa As String
        StringaCassaItalia = ""
        Stringa = " ((IdGruppi Like N'C.IV.2.1')  OR"
        Stringa = Stringa & " (IdGruppi Like N'C.IV.3.1'))"
        StringaCassaItalia = Stringa
    End Function
    ''' <summary>
    ''' Selects the single code C.IV.1.2 and nothing else.
    ''' </summary>
    Function StringaBancaSoloLoco() As String
        Dim Stringa As String
        StringaBancaSoloLoco = ""
        Stringa = " ( IdGruppi = N'C.IV.1.2')  "
        StringaBancaSoloLoco = Stringa
    End Function
    ''' <summary>
    ''' The % sits in the middle, so C.IV.1.2, C.IV.2.2 and C.IV.3.2 all match; the pattern accepts
    ''' any C.IV. code that ends in ".2".
    ''' </summary>
    Function StringaFinCashLoco() As String
        Dim Stringa As String
        StringaFinCashLoco = ""
        Stringa = " (IdGruppi like N'C.IV.%.2')"
        StringaFinCashLoco = Stringa
    End Function
    ''' <summary>
    ''' Counterpart of StringaFinCashLoco for codes ending in ".1", such as C.IV.1.1 and C.IV.3.1.
    ''' </summary>
    Function StringaFinCashItalia() As String
        Dim Stringa As String
        StringaFinCashItalia = ""
        Stringa = " (IdGruppi LIKE N'C.IV.%.1') "
        StringaFinCashItalia = Stringa
    End Function


    Function StringaFinCash() As String
        Dim Stringa As String
        StringaFinCash = ""
        Stringa = " (IdGruppi like N'C.IV.%') "
        StringaFinCash = Stringa
    End Function
    ''' <summary>
    ''' Combines two branches with OR: C.IV codes ending in ".1" with IDMacro 3, or D.03.II with
    ''' IDMacro 2. Unlike StringaIdGruppoBanca, no table prefix is added.
    ''' </summary>
    Function StringaBancaSede(Parametro1 As String, Parametro2 As String) As String
        Dim Stringa As String
        StringaBancaSede = ""
        Stringa = " ((IdGruppi like N'C.IV.%.1') AND (IDMacro = 3)) OR"
        Stringa = Stringa & " ((IdGruppi = N'D.03.II') AND (IDMacro = 2)) "
        StringaBancaSede = Stringa
    End Function

    ''' <summary>
    ''' Each output is filled from a fixed row id. Because of On Error Resume Next, a read that
    ''' fails, for example on a missing row, skips its assignment and leaves that argument as the
    ''' caller passed it.
    ''' </summary>
    Function IdgruppoLeggiCash(ByRef IdCassa As Object, ByRef IdBanca As Object, ByRef idTransf As Object, ByRef idtrasf1 As Object, ByRef IdTerzi As Object, ByRef IdTerzi1 As Object, ByRef IdDonor As Integer) As String
        On Error Resume Next
        Dim Rs As ADODB.Recordset
        ' Cash and bank are the first and second rows above id 9, so they depend on the id
        ' ordering and on no new row being inserted between them.
        Ssql = "select * from TabellaContiUtiliTransfersHq where id > 9 order by id"
        Rs = New ADODB.Recordset
        Rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Rs.MoveFirst()
        If Not IsNt(Rs.Fields("IdGruppo").Value) Then IdCassa = Rs.Fields("IdGruppo").Value
        Rs.MoveNext()
        If Not IsNt(Rs.Fields("IdGruppo").Value) Then IdBanca = Rs.Fields("IdGruppo").Value
        Rs.Close()
        Ssql = "select * from TabellaContiUtiliTransfersHq where id =2 "
        Rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Rs.MoveFirst()
        If Not IsNt(Rs.Fields("IdGruppo").Value) Then idTransf = Rs.Fields("IdGruppo").Value
        Rs.Close()
        Ssql = "select * from TabellaContiUtiliTransfersHq where id =1 "
        Rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Rs.MoveFirst()
        If Not IsNt(Rs.Fields("IdGruppo").Value) Then idtrasf1 = Rs.Fields("IdGruppo").Value
        Rs.Close()
        Ssql = "select * from TabellaContiUtiliTransfersHq where id =21 "
        Rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Rs.MoveFirst()
        If Not IsNt(Rs.Fields("IdGruppo").Value) Then IdDonor = Rs.Fields("IdGruppo").Value
        Rs.Close()
        ' Both third-party outputs are reset first, so IdTerzi1 ends as 0 when row 15 cannot be
        ' read.
        IdTerzi = 0
        IdTerzi1 = 0
        IdTerzi = F_ContoTransfers()
        Ssql = "select * from TabellaContiUtiliTransfersHq where id =15 "
        Rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Rs.MoveFirst()
        If Not IsNt(Rs.Fields("idconto").Value) Then IdTerzi1 = Rs.Fields("idconto").Value
        Rs.Close()

    End Function

    ''' <summary>
    ''' Reads the IdGruppo column of row 20. When the value is null the function returns 0, the
    ''' Integer default.
    ''' </summary>
    Function IdGruppoLeggiRecupero() As Integer
        Ssql = "select * from TabellaContiUtiliTransfersHq where id =20"
        Dim Rs As New ADODB.Recordset
        Rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Rs.MoveFirst()
        If Not IsNt(Rs.Fields("IdGruppo").Value) Then IdGruppoLeggiRecupero = Rs.Fields("IdGruppo").Value
        Rs.Close()

    End Function
    ''' <summary>
    ''' Reads the same row 20 as IdGruppoLeggiRecupero, but takes its idconto column.
    ''' </summary>
    Function IdContoLeggiRecupero() As Integer
        Ssql = "select * from TabellaContiUtiliTransfersHq where id =20"
        Dim Rs As New ADODB.Recordset
        Rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Rs.MoveFirst()
        If Not IsNt(Rs.Fields("idconto").Value) Then IdContoLeggiRecupero = Rs.Fields("idconto").Value
        Rs.Close()

    End Function
    ''' <summary>
    ''' Reads row 2, the row whose IdGruppo IdgruppoLeggiCash returns as idTransf, and takes its
    ''' idconto column.
    ''' </summary>
    Function IdContoTransfers() As Integer
        Dim Rst As New ADODB.Recordset
        Ssql = "select * from TabellaContiUtiliTransfersHq where id =2"
        Rst.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Rst.MoveFirst()
        If Not IsNt(Rst.Fields("idconto").Value) Then IdContoTransfers = Rst.Fields("idconto").Value
        Rst.Close()
    End Function

    ''' <summary>
    ''' Uses the same first two rows above id 9 as IdgruppoLeggiCash, but takes their idconto
    ''' column. BancaLoco is assigned without a null check, so a null value passes straight through.
    ''' </summary>
    Sub IdContoLeggiTransf(ByRef CassaLoco As Object, ByRef BancaLoco As Object)
        Dim rs As New ADODB.Recordset
        Ssql = "select * from TabellaContiUtiliTransfersHq where id >9 order by id"
        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rs.MoveFirst()
        If Not IsNt(rs.Fields("idconto").Value) Then CassaLoco = rs.Fields("idconto").Value
        rs.MoveNext()
        BancaLoco = rs.Fields("idconto").Value
        rs.Close()


    End Sub
    Sub IdContoLeggiContiChiusura(ByRef arrConto() As Integer, ByRef arrGruppo() As Integer)
        On Error Resume Next

        ' ReDim creates nine zero-filled slots, 0 to 8. Slot 1 gets the E closing account, slot 4
        ' the P closing account, and every other slot gets the opening account.
        ReDim arrConto(8)
        ReDim arrGruppo(8)
        arrConto(0) = Id_contoApertura()
        arrConto(1) = Id_contoChiusuraE()
        arrConto(2) = Id_contoApertura()
        arrConto(3) = Id_contoApertura()
        arrConto(4) = Id_contoChiusuraP()
        arrConto(5) = Id_contoApertura()
        arrConto(6) = Id_contoApertura()
        arrConto(7) = Id_contoApertura()
        arrConto(8) = Id_contoApertura()
        ' Each account is mapped to its linked account through Conto_Collegato. ValoreConto is
        ' reset to 0 on every pass, so one slot's value never carries into the next.
        For i = 0 To 8
            Dim ValoreConto As Double
            ValoreConto = 0
            If Not IsNt(arrConto(i)) Then ValoreConto = arrConto(i)
            arrGruppo(i) = Conto_Collegato(ValoreConto)
        Next
    End Sub
    ''' <summary>
    ''' Unlike the functions above, this reads row 31 of TabellaContiUtili. It returns 0 when the
    ''' row is absent or its idconto is null.
    ''' </summary>
    Function Id_contoSopravvenienzeAttive() As Double
        Dim rs As New ADODB.Recordset
        Dim Stringa As String
        Id_contoSopravvenienzeAttive = 0
        Stringa = "SELECT  IDConto From TabellaContiUtili "
        Stringa = Stringa & " where id = "
        Stringa = Stringa & " 31 "
        rs.Open(Stringa, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNt(rs.Fields("idconto").Value) Then
                Id_contoSopravvenienzeAttive = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Returns True only when a flagfatto row matches the description and its SiNo is true. A null
    ''' argument or no matching row gives False.
    ''' </summary>
    Function F_EseguitaSP(ByRef Stringa As Object) As Boolean
        F_EseguitaSP = False
        If IsNt(Stringa) Then Exit Function
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        With rs
            ' Single quotes are doubled for the SQL literal, but % and _ in the text still act as
            ' LIKE wildcards. Only the first matching row is examined.
            .Open("select * from flagfatto where Descrizione like '" & Replace(CStr(Stringa), "'", "''") & "'", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF Then
                .Close()
                Exit Function
            End If
            If .Fields("SiNo").Value Then
                F_EseguitaSP = True
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Writes the flag that F_EseguitaSP reads: it inserts a row with this description when none
    ''' matches, otherwise sets SiNo on the first match.
    ''' </summary>
    Sub F_EseguoSP(ByRef Stringa As Object)
        If IsNt(Stringa) Then Exit Sub
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        With rs
            .Open("select * from flagfatto where Descrizione like '" & Replace(CStr(Stringa), "'", "''") & "'", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF Then
                .AddNew()
                .Fields("descrizione").Value = Stringa
            End If
            .Fields("SiNo").Value = True
            .Update()
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Returns True only when the account appears in TipoAnagrafica and F_IdMastro returns 4 for
    ''' it.
    ''' </summary>
    Function F_ContoDebitoAanagrafica(ByVal C_Conto As Double) As Boolean
        F_ContoDebitoAanagrafica = False
        On Error Resume Next
        If IsNt(C_Conto) = True Then Exit Function
        Dim A_Rec As New ADODB.Recordset
        A_Rec.Open("select idconto from  TipoAnagrafica where idconto = " & C_Conto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If A_Rec.EOF = False Then
            If F_IdMastro(C_Conto) = 4 Then
                F_ContoDebitoAanagrafica = True
            End If
        End If
        A_Rec.Close()
        A_Rec = Nothing
    End Function

    ''' <summary>
    ''' Example: a type name "Fornitore" at site 3 gives prefix "Fo03". If the highest badge found
    ''' is "Fo0300041", the sequence becomes 42 and the result is "Fo0300042". An empty string is
    ''' returned when F_BadgeOk rejects the candidate or an error occurs.
    ''' </summary>
    Function F_NewBadgeTemp(ByVal C_tipo_contatto As Double, ByVal c_sede As Double) As String
        Dim Rec As ADODB.Recordset
        Dim SSS As String
        Dim MA As Long
        Dim Stip As String
        F_NewBadgeTemp = ""
        If IsNt(C_tipo_contatto) = True Then Exit Function
        If IsNt(c_sede) = True Then Exit Function
        Stip = ""
        Rec = New ADODB.Recordset

        Dim NomeTabella As String = "tipoanagrafica"
        Dim NomeCampo As String = "tipoanagrafe"
        Dim NomeCampoId As String = "idtipoanagrafica"
        Dim ValoreId As Object
        ValoreId = C_tipo_contatto
        Stip = CaricaValoriControlli.CaricaValore(NomeTabella, NomeCampo, NomeCampoId, ValoreId)
        C_tipo_contatto = ValoreId

        SSS = Stip
        SSS = Left(SSS, 2)
        SSS = Trim(SSS)
        ' When IsNt treats the two-letter prefix as missing, "XX" is used in its place.
        If IsNt(SSS) = True Then SSS = "XX"
        Stip = SSS
        Stip = Trim(Stip)
        Stip = Stip & Format(c_sede, "00")
        Stip = Trim(Stip)
        MA = 0
        ' SSS keeps the prefix without the sequence; it becomes the Base key in ContatoreBadge.
        SSS = Stip
        On Error GoTo Errore_Salvataggio
        With Rec
            .Open("select max(badge) as Massimo from contatti where badge like '" & Replace(Stip, "'", "''") & "%' order by massimo desc", cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Dim EEE As String = ""
            If Not .EOF Then
                ' MAX returns one row even when no badge matches, with a null value. That null is
                ' treated as "00000", so the first badge of a new prefix gets sequence 1.
                If Not IsDBNull(.Fields("Massimo").Value) Then
                    EEE = .Fields("Massimo").Value
                Else
                    EEE = "00000"
                End If

            End If
            If Not IsNt(EEE) Then
                ' The sequence is the last five characters of the highest existing badge.
                MA = CDbl(Right(EEE, 5))
            Else
                MA = 0
            End If
            .Close()
        End With
        MA = MA + 1
        Dim NumeroMassimo As Long
        NumeroMassimo = MA
        Dim x As String
        x = Format(NumeroMassimo, "00000")
        x = Trim(x)
        Stip = Stip & x
        Stip = Trim(Stip)
        F_NewBadgeTemp = ""
        If F_BadgeOk(SSS, Stip) = True Then
            F_NewBadgeTemp = Stip
            F_BadgeSave(SSS, Stip)
        End If
        Exit Function
' After showing the error number, Resume Next continues with the statement after the failing one,
' so the remaining steps still run.
Errore_Salvataggio:
        MsgBox(Err.Number)
        F_NewBadgeTemp = ""
        Resume Next

    End Function
    ''' <summary>
    ''' With no ContatoreBadge row for the base, the candidate is accepted. Otherwise it is accepted
    ''' when the stored badge is smaller as a string, or its last five digits are smaller as a
    ''' number. Example: stored "Fo0300050" and candidate "Fo0300042" fail both tests, so the result
    ''' is False.
    ''' </summary>
    Private Function F_BadgeOk(ByVal C_Temcs As String, ByVal SSS As String) As Boolean
        Dim SS As String
        F_BadgeOk = False
        SS = "Select * FROM ContatoreBadge"
        SS = SS & " WHERE Base like '" & Replace(C_Temcs, "'", "''") & "'"
        ' rrcd3 is shared with F_BadgeSave and is closed on both branches before returning. The
        ' base is matched here with LIKE, whereas F_BadgeSave uses "=".
        rrcd3.Open(SS, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd3.EOF Then
            F_BadgeOk = True
            rrcd3.Close()
        Else
            Dim A_B As String
            Dim a_b1 As Long
            Dim b_b1 As Long
            A_B = rrcd3.Fields("badge").Value
            rrcd3.Close()
            a_b1 = Right(A_B, 5)
            b_b1 = Right(SSS, 5)
            If A_B < SSS Then
                F_BadgeOk = True
            End If
            If a_b1 < b_b1 Then
                F_BadgeOk = True
            End If

        End If
    End Function
    ''' <summary>
    ''' Inserts the counter row when the base is new, otherwise overwrites its badge. It returns
    ''' True only after Update succeeds.
    ''' </summary>
    Private Function F_BadgeSave(ByVal C_Temcs As String, ByVal SSS As String) As Boolean
        Dim SS As String
        F_BadgeSave = False
        SS = "Select * FROM ContatoreBadge"
        SS = SS & " WHERE Base = '" & Replace(C_Temcs, "'", "''") & "'"

        On Error GoTo Errore_Salvataggio
        rrcd3.Open(SS, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd3.EOF Then
            rrcd3.AddNew()
        End If
        rrcd3.Fields("Base").Value = C_Temcs
        rrcd3.Fields("badge").Value = SSS
        rrcd3.Update()
        rrcd3.Close()

        F_BadgeSave = True
        Exit Function
' On failure rrcd3 is closed so the next Open on the shared recordset does not meet an already
' open object, and the function returns False.
Errore_Salvataggio:
        On Error Resume Next
        rrcd3.Close()

    End Function
End Module
