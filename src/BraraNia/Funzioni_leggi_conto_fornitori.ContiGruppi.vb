' Helpers that look up accounting settings through ADODB recordsets. Some classify an account in
' conti by its idmastro, or a group in gruppicoge by its IdMacro. Others return an id stored in a
' fixed row of TabellaContiUtiliTransfersHq, TabellaContiUtiliContributi or tipoanagrafica. Every
' function opens its own recordset on cn, reads at most the first row, closes it, and returns a
' preset default (False, 0, or 1 for Id_StatoGlobale) when the row or field is missing. Several
' functions write the module-level query strings sqll or Ssql, so their values change with each
' call. ContoEconomico and Id_StatoGlobale read Id_conto and Id_sedeGlobale, which must be set
' before the call.
Partial Module Funzioni_leggi_conto_fornitori

    ''' <summary>
    ''' Returns True only for an account whose idmastro is 3 with IdGruppi starting "D.", or whose
    ''' idmastro is 2 with IdGruppi starting "E.". Any other account, a missing row or a null
    ''' idmastro gives False.
    ''' </summary>
    Public Function F_Risconto(ByRef C_Conto As Object) As Boolean
        Dim m_Rs As ADODB.Recordset
        F_Risconto = False

        ' From here a failing open or field read moves on to the next statement, so the function
        ' still returns, with False unless a matching line already set True.
        On Error Resume Next
        If IsNothing.IsNt(C_Conto) Then Exit Function

        m_Rs = New ADODB.Recordset
        ' Val turns the argument into a number before it is appended: "42" queries idconto = 42,
        ' and a text with no leading digits queries idconto = 0.
        m_Rs.Open("select * from conti where idconto = " & Val(C_Conto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            If Not IsNothing.IsNt(m_Rs.Fields("Idmastro").Value) Then
                ' Worked example: idmastro 3 with IdGruppi "D.1" gives True. idmastro 3 with "E.1"
                ' gives False, because the "E." pattern is only accepted with idmastro 2. The two
                ' lines are independent, so at most one can match a given row.
                If m_Rs.Fields("Idmastro").Value = 3 And m_Rs.Fields("IdGruppi").Value Like "D.*" Then F_Risconto = True
                If m_Rs.Fields("Idmastro").Value = 2 And m_Rs.Fields("IdGruppi").Value Like "E.*" Then F_Risconto = True
            End If
        End If
        m_Rs.Close()
    End Function

    ''' <summary>
    ''' Returns True only when the account's idmastro equals 1, and False for any other value, a
    ''' null, a missing row or a failed query.
    ''' </summary>
    Public Function F_Provento(ByRef C_Conto As Object) As Boolean
        Dim m_Rs As ADODB.Recordset
        F_Provento = False

        On Error Resume Next
        If IsNothing.IsNt(C_Conto) Then Exit Function

        m_Rs = New ADODB.Recordset
        m_Rs.Open("select idmastro from conti where idconto = " & Val(C_Conto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            If Not IsNothing.IsNt(m_Rs.Fields("Idmastro").Value) Then
                If m_Rs.Fields("Idmastro").Value = 1 Then F_Provento = True
            End If
        End If
        m_Rs.Close()
    End Function

    ''' <summary>
    ''' Takes no argument and reads the module-level Id_conto, so callers must set it first. Unlike
    ''' the other lookups, the id is appended without Val.
    ''' </summary>
    Public Function ContoEconomico() As Boolean
        Dim m_Rs As ADODB.Recordset
        ContoEconomico = False

        On Error Resume Next
        If IsNothing.IsNt(Id_conto) Then Exit Function

        m_Rs = New ADODB.Recordset
        m_Rs.Open("select idmastro from conti where idconto = " & Id_conto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            If Not IsNothing.IsNt(m_Rs.Fields("Idmastro").Value) Then
                ' For whole numbers this means idmastro is 1 or at least 4: 1 gives True, 2 and 3
                ' give False, 4 and 7 give True.
                If m_Rs.Fields("Idmastro").Value = 1 Or m_Rs.Fields("Idmastro").Value = 4 Or m_Rs.Fields("Idmastro").Value > 4 Then ContoEconomico = True
            End If
        End If
        m_Rs.Close()
    End Function

    ''' <summary>
    ''' Applies the same rule as ContoEconomico, but to the IdMacro of a row in gruppicoge, selected
    ''' by the group id passed in.
    ''' </summary>
    Public Function GruppoEconomico(ByRef IdGruppo As Object) As Boolean
        Dim m_Rs As ADODB.Recordset
        GruppoEconomico = False

        On Error Resume Next
        If IsNothing.IsNt(IdGruppo) Then Exit Function

        m_Rs = New ADODB.Recordset
        m_Rs.Open("select * from gruppicoge where idgruppo = " & Val(IdGruppo), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            If Not IsNothing.IsNt(m_Rs.Fields("IdMacro").Value) Then
                ' Worked example: IdMacro 1, 4 or 6 gives True, and IdMacro 2 or 3 gives False.
                If m_Rs.Fields("IdMacro").Value = 1 Or m_Rs.Fields("IdMacro").Value = 4 Or m_Rs.Fields("IdMacro").Value > 4 Then GruppoEconomico = True
            End If
        End If

        m_Rs.Close()
    End Function

    ''' <summary>
    ''' Returns the idconto stored in row 1 of TabellaContiUtiliTransfersHq, or 0 when that row is
    ''' missing or its idconto is null. There is no error handler here, so a failing query raises to
    ''' the caller.
    ''' </summary>
    Function F_ContoInvii() As Double
        Dim m_Rs As ADODB.Recordset
        F_ContoInvii = 0

        m_Rs = New ADODB.Recordset
        m_Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 1 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            m_Rs.MoveFirst()
            If Not IsNothing.IsNt(m_Rs.Fields("idconto").Value) Then F_ContoInvii = m_Rs.Fields("idconto").Value
        End If
        m_Rs.Close()

    End Function

    ''' <summary>
    ''' Reads the idconto of row 10 and keeps it only if F_Economico accepts it.
    ''' </summary>
    Function F_IdContoTransitorioE() As Double
        Dim m_Rs As ADODB.Recordset
        F_IdContoTransitorioE = 0

        m_Rs = New ADODB.Recordset
        m_Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 10 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            m_Rs.MoveFirst()
            If Not IsNothing.IsNt(m_Rs.Fields("idconto").Value) Then F_IdContoTransitorioE = m_Rs.Fields("idconto").Value
        End If
        m_Rs.Close()

        ' The read value, or the preset 0 when no row was found, goes through F_Economico. When
        ' that returns False the result becomes 0, so callers get either an id accepted by
        ' F_Economico or 0.
        If F_Economico(F_IdContoTransitorioE) = False Then
            F_IdContoTransitorioE = 0
        End If

    End Function

    ''' <summary>
    ''' Reads the idconto of row 5 of the same table, returning 0 when the row is missing or null.
    ''' </summary>
    Function F_ProgettiCreditiOng() As Double
        Dim m_Rs As ADODB.Recordset
        F_ProgettiCreditiOng = 0

        m_Rs = New ADODB.Recordset
        m_Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 5 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            m_Rs.MoveFirst()
            If Not IsNothing.IsNt(m_Rs.Fields("idconto").Value) Then F_ProgettiCreditiOng = m_Rs.Fields("idconto").Value
        End If
        m_Rs.Close()

    End Function
    ''' <summary>
    ''' Reads row 6 in the same way, with 0 as the default.
    ''' </summary>
    Function F_ProgettiDebiti_V_Ong() As Double
        Dim m_Rs As ADODB.Recordset
        F_ProgettiDebiti_V_Ong = 0

        m_Rs = New ADODB.Recordset
        m_Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 6 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            m_Rs.MoveFirst()
            If Not IsNothing.IsNt(m_Rs.Fields("idconto").Value) Then F_ProgettiDebiti_V_Ong = m_Rs.Fields("idconto").Value
        End If
        m_Rs.Close()

    End Function

    ''' <summary>
    ''' Reads row 30 in the same way, with 0 as the default.
    ''' </summary>
    Function F_DebitiSad() As Double
        Dim m_Rs As ADODB.Recordset
        F_DebitiSad = 0

        m_Rs = New ADODB.Recordset
        m_Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 30 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            m_Rs.MoveFirst()
            If Not IsNothing.IsNt(m_Rs.Fields("idconto").Value) Then F_DebitiSad = m_Rs.Fields("idconto").Value
        End If
        m_Rs.Close()

    End Function
    ''' <summary>
    ''' Reads row 31 in the same way, with 0 as the default.
    ''' </summary>
    Function F_CreditiSad() As Double
        Dim m_Rs As ADODB.Recordset
        F_CreditiSad = 0

        m_Rs = New ADODB.Recordset
        m_Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 31 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            m_Rs.MoveFirst()
            If Not IsNothing.IsNt(m_Rs.Fields("idconto").Value) Then F_CreditiSad = m_Rs.Fields("idconto").Value
        End If
        m_Rs.Close()

    End Function

    ''' <summary>
    ''' Reads row 28, falling back to another function when the stored value is not usable.
    ''' </summary>
    Function F_ContoTransfersDaLoco() As Double
        Dim m_Rs As ADODB.Recordset
        F_ContoTransfersDaLoco = 0

        m_Rs = New ADODB.Recordset
        m_Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 28 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            m_Rs.MoveFirst()
            If Not IsNothing.IsNt(m_Rs.Fields("idconto").Value) Then F_ContoTransfersDaLoco = m_Rs.Fields("idconto").Value
        End If
        m_Rs.Close()
        ' When IsNothing.IsNt reports the read value (the preset 0 or the stored idconto), the id
        ' from F_ContoTransfers is returned instead.
        If IsNothing.IsNt(F_ContoTransfersDaLoco) Then
            F_ContoTransfersDaLoco = F_ContoTransfers()
        End If

    End Function

    ''' <summary>
    ''' Reads row 29. Unlike rows 28 and 32, it has no fallback, so callers receive 0 when the row
    ''' is missing or null.
    ''' </summary>
    Function F_ContoInviiDaloco() As Double
        Dim m_Rs As ADODB.Recordset
        F_ContoInviiDaloco = 0

        m_Rs = New ADODB.Recordset
        m_Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 29 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            m_Rs.MoveFirst()
            If Not IsNothing.IsNt(m_Rs.Fields("idconto").Value) Then F_ContoInviiDaloco = m_Rs.Fields("idconto").Value
        End If
        m_Rs.Close()
    End Function


    ''' <summary>
    ''' Reads row 32, falling back when the stored value is not usable.
    ''' </summary>
    Function F_ContoInviiTraloco() As Double
        Dim m_Rs As ADODB.Recordset
        F_ContoInviiTraloco = 0

        m_Rs = New ADODB.Recordset
        m_Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 32 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            m_Rs.MoveFirst()
            If Not IsNothing.IsNt(m_Rs.Fields("idconto").Value) Then F_ContoInviiTraloco = m_Rs.Fields("idconto").Value
        End If
        m_Rs.Close()
        ' Same fallback scheme as row 28, but the replacement id comes from F_IdContoTransitorio.
        If IsNothing.IsNt(F_ContoInviiTraloco) Then
            F_ContoInviiTraloco = F_IdContoTransitorio()
        End If
    End Function

    ''' <summary>
    ''' Reads row 7 of TabellaContiUtiliTransfersHq, with 0 as the default.
    ''' </summary>
    Function F_ContoPrestitiAProgetti() As Double
        Dim m_Rs As ADODB.Recordset
        F_ContoPrestitiAProgetti = 0

        m_Rs = New ADODB.Recordset
        m_Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 7 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            m_Rs.MoveFirst()
            If Not IsNothing.IsNt(m_Rs.Fields("idconto").Value) Then F_ContoPrestitiAProgetti = m_Rs.Fields("idconto").Value
        End If
        m_Rs.Close()

    End Function

    ''' <summary>
    ''' Returns the IdStato of the elencosedi row whose idsede equals the module-level
    ''' Id_sedeGlobale. The default is 1, not 0, so a missing row or a null IdStato yields 1.
    ''' </summary>
    Function Id_StatoGlobale() As Integer
        Dim m_rs As ADODB.Recordset
        Id_StatoGlobale = 1
        ' 16 FEBBRAIO 2010 DA SELECT TOP METTO IDSEDE SU SEDEGLOBALE E VEDO CHE STATO SI è
        m_rs = New ADODB.Recordset
        sqll = "select idstato from elencosedi where idsede = " & Id_sedeGlobale
        m_rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' AndAlso stops before the field read when the recordset is empty, so IdStato is read only
        ' from an existing row.
        If Not m_rs.EOF AndAlso Not IsNothing.IsNt(m_rs.Fields("IdStato").Value) Then
            Id_StatoGlobale = m_rs.Fields("IdStato").Value
        End If
        m_rs.Close()

    End Function


    ''' <summary>
    ''' Each Id_Gruppo function reads IdGruppo from one fixed row of tipoanagrafica: row 1 here,
    ''' then rows 2 to 7 in the functions that follow. Each returns 0 when its row is missing or
    ''' null, and each overwrites the shared sqll.
    ''' </summary>
    Function Id_GruppoClienti() As Integer
        Dim m_rs As ADODB.Recordset
        Id_GruppoClienti = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = " & 1
        m_rs = New ADODB.Recordset
        m_rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_rs.EOF Then
            m_rs.MoveFirst()
            If Not IsNothing.IsNt(m_rs.Fields("IdGruppo").Value) Then Id_GruppoClienti = m_rs.Fields("IdGruppo").Value
        End If
        m_rs.Close()
    End Function
    ''' <summary>
    ''' Row 2 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoFornitori() As Integer
        Dim m_rs As ADODB.Recordset
        Id_GruppoFornitori = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = " & 2
        m_rs = New ADODB.Recordset
        m_rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_rs.EOF Then
            m_rs.MoveFirst()
            If Not IsNothing.IsNt(m_rs.Fields("IdGruppo").Value) Then Id_GruppoFornitori = m_rs.Fields("IdGruppo").Value
        End If
        m_rs.Close()
    End Function
    ''' <summary>
    ''' Row 3 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoConsulente() As Integer
        Dim m_rs As ADODB.Recordset
        Id_GruppoConsulente = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = " & 3
        m_rs = New ADODB.Recordset
        m_rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_rs.EOF Then
            m_rs.MoveFirst()
            If Not IsNothing.IsNt(m_rs.Fields("IdGruppo").Value) Then Id_GruppoConsulente = m_rs.Fields("IdGruppo").Value
        End If
        m_rs.Close()
    End Function
    ''' <summary>
    ''' Row 4 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoDipendente() As Integer
        Dim m_rs As ADODB.Recordset
        Id_GruppoDipendente = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = " & 4
        m_rs = New ADODB.Recordset
        m_rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_rs.EOF Then
            m_rs.MoveFirst()
            If Not IsNothing.IsNt(m_rs.Fields("IdGruppo").Value) Then Id_GruppoDipendente = m_rs.Fields("IdGruppo").Value
        End If
        m_rs.Close()
    End Function
    ''' <summary>
    ''' Row 5 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoCollaboratore() As Integer
        Dim m_rs As ADODB.Recordset
        Id_GruppoCollaboratore = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = " & 5
        m_rs = New ADODB.Recordset
        m_rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_rs.EOF Then
            m_rs.MoveFirst()
            If Not IsNothing.IsNt(m_rs.Fields("IdGruppo").Value) Then Id_GruppoCollaboratore = m_rs.Fields("IdGruppo").Value
        End If
        m_rs.Close()
    End Function
    ''' <summary>
    ''' Row 6 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoDonor() As Integer
        Dim m_rs As ADODB.Recordset
        Id_GruppoDonor = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = " & 6
        m_rs = New ADODB.Recordset
        m_rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_rs.EOF Then
            m_rs.MoveFirst()
            If Not IsNothing.IsNt(m_rs.Fields("IdGruppo").Value) Then Id_GruppoDonor = m_rs.Fields("IdGruppo").Value
        End If
        m_rs.Close()
    End Function
    ''' <summary>
    ''' Row 7 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoLStaff() As Integer
        Dim m_rs As ADODB.Recordset
        Id_GruppoLStaff = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = " & 7
        m_rs = New ADODB.Recordset
        m_rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_rs.EOF Then
            m_rs.MoveFirst()
            If Not IsNothing.IsNt(m_rs.Fields("IdGruppo").Value) Then Id_GruppoLStaff = m_rs.Fields("IdGruppo").Value
        End If
        m_rs.Close()
    End Function


    ''' <summary>
    ''' Returns the IdMacro of a gruppicoge group. It gives 0 when the argument is reported by
    ''' IsNothing.IsNt, is not above 0, matches no row, or has a null IdMacro.
    ''' </summary>
    Function MacroGruppo(ByRef IdGruppo As Object) As Integer
        Dim m_rs As ADODB.Recordset
        ' 25/3/13
        MacroGruppo = 0
        ' 27/02/13
        If IsNothing.IsNt(IdGruppo) Then Exit Function
        ' CONTROLLO CHE IL GRUPPO SIA VALORIZZATO SE NO ESCO !
        m_rs = New ADODB.Recordset

        ' The comparison is made on an Object, so it is resolved at run time. A group id of 0 or
        ' less skips the query, which leaves the recordset never opened.
        If IdGruppo > 0 Then      ' 27/02/13
            m_rs.Open("SELECT idmacro From gruppicoge where idgruppo= " & Val(IdGruppo), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not m_rs.EOF Then
                If Not IsNothing.IsNt(m_rs.Fields("IdMacro").Value) Then MacroGruppo = m_rs.Fields("IdMacro").Value
            Else
                ' An empty result closes the recordset here and leaves with the preset 0.
                m_rs.Close() : Exit Function
            End If

        End If  ' 27/02/13
        ' The state check is needed because the recordset is open only when the query ran. Closing
        ' an ADODB recordset that was never opened would raise an error.
        If m_rs.State <> ADODB.ObjectStateEnum.adStateClosed Then m_rs.Close()

    End Function

    ''' <summary>
    ''' Returns True when idconto appears as IDConto in any tipoanagrafica row, or IdGruppo appears
    ''' as IdGruppo in any row. Example: an account absent from the table with a group that is
    ''' present gives True. There is no error handler, and the function writes the shared Ssql.
    ''' </summary>
    Function IdContoLeggi(ByRef idconto As Object, ByRef IdGruppo As Object) As Boolean
        Dim m_Rs As ADODB.Recordset, C_conto As Boolean, G_Conto As Boolean

        C_conto = False
        G_Conto = False
        IdContoLeggi = False

        m_Rs = New ADODB.Recordset
        Ssql = "SELECT tipoanagrafica.IDConto  "
        Ssql = Ssql & " From tipoanagrafica  "
        Ssql = Ssql & " where "
        Ssql = Ssql & " tipoanagrafica.IDConto= " & Val(idconto)
        m_Rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If m_Rs.EOF Then
        Else : C_conto = True
        End If

        ' The same recordset object is reused for the second query, so it must be closed first,
        ' since an open ADODB recordset cannot be opened again.
        m_Rs.Close()

        Ssql = "SELECT tipoanagrafica.IDConto  "
        Ssql = Ssql & " From tipoanagrafica  "
        Ssql = Ssql & " where "
        Ssql = Ssql & " tipoanagrafica.IdGruppo= " & Val(IdGruppo)
        m_Rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If m_Rs.EOF Then
        Else : G_Conto = True
        End If

        m_Rs.Close()

        ' The result is False only when both lookups found nothing.
        If C_conto = False And G_Conto = False Then
        Else : IdContoLeggi = True
        End If

    End Function

    ''' <summary>
    ''' Returns the idconto of row 1 of TabellaContiUtiliContributi, or 0 when the row is missing or
    ''' null. This and the three functions after it skip MoveFirst and read the current row right
    ''' after opening.
    ''' </summary>
    Function F_CreditoContratto() As Double
        Dim m_Rs As ADODB.Recordset
        F_CreditoContratto = 0

        sqll = "SELECT * From  TabellaContiUtiliContributi where id = " & 1
        m_Rs = New ADODB.Recordset
        m_Rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            If Not IsNothing.IsNt(m_Rs.Fields("idconto").Value) Then F_CreditoContratto = m_Rs.Fields("idconto").Value
        End If
        m_Rs.Close()
    End Function

    ''' <summary>
    ''' Row 2 of TabellaContiUtiliContributi, with 0 as the default.
    ''' </summary>
    Function F_CdoEf() As Double
        Dim m_Rs As ADODB.Recordset
        F_CdoEf = 0

        sqll = "SELECT * From  TabellaContiUtiliContributi where id = " & 2
        m_Rs = New ADODB.Recordset
        m_Rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            If Not IsNothing.IsNt(m_Rs.Fields("idconto").Value) Then F_CdoEf = m_Rs.Fields("idconto").Value
        End If
        m_Rs.Close()
    End Function

    ''' <summary>
    ''' Row 3 of TabellaContiUtiliContributi, with 0 as the default.
    ''' </summary>
    Function F_CdoOng() As Double
        Dim m_Rs As ADODB.Recordset
        F_CdoOng = 0

        sqll = "SELECT * From  TabellaContiUtiliContributi where id = " & 3
        m_Rs = New ADODB.Recordset
        m_Rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            If Not IsNothing.IsNt(m_Rs.Fields("idconto").Value) Then F_CdoOng = m_Rs.Fields("idconto").Value
        End If
        m_Rs.Close()
    End Function
    ''' <summary>
    ''' Row 4 of TabellaContiUtiliContributi, with 0 as the default.
    ''' </summary>
    Function F_CdoCp() As Double
        Dim m_Rs As ADODB.Recordset
        F_CdoCp = 0

        sqll = "SELECT * From  TabellaContiUtiliContributi where id = " & 4
        m_Rs = New ADODB.Recordset
        m_Rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not m_Rs.EOF Then
            If Not IsNothing.IsNt(m_Rs.Fields("idconto").Value) Then F_CdoCp = m_Rs.Fields("idconto").Value
        End If
        m_Rs.Close()
    End Function


End Module
