' Looks up fixed accounting-group ids and related codes from configuration tables through the
' shared connection cn, one ADODB recordset per call. Each function opens a keyset recordset on a
' single row chosen by a constant or argument, starts from a default result (0, 1, 2 or an empty
' string), replaces it only when a row exists and the field passes the IsNothing.IsNt check, then
' closes the recordset. The module-level strings sqll and Ssql are overwritten by every call that
' uses them, so nothing may rely on their contents after another of these functions runs. cn must
' already be open, and arguments are concatenated straight into the SQL text, so callers must pass
' numeric values.
Imports ADODB
Partial Module Funzioni_leggi_conto_fornitori

    ''' <summary>
    ''' Returns the IdGruppo stored on row 30 of TabellaContiUtiliTransfersHq, or 0 when that row is
    ''' missing or the value fails the IsNothing.IsNt check.
    ''' </summary>
    Function F_DebitiSad() As Double

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        F_DebitiSad = 0

        ' Only IdGruppo is read from the selected row; the other columns returned by SELECT * are
        ' ignored.
        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 30 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        ' EOF right after Open means no row has this id, so the default 0 is what the caller gets.
        If Not rs.EOF Then

            rs.MoveFirst()
            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                F_DebitiSad = rs("IdGruppo").Value
            End If

        End If

        rs.Close()

    End Function

    ''' <summary>
    ''' Same lookup as F_DebitiSad, but on row 31.
    ''' </summary>
    Function F_CreditiSad() As Double

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        F_CreditiSad = 0

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 31 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then

            rs.MoveFirst()
            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                F_CreditiSad = rs("IdGruppo").Value
            End If

        End If

        rs.Close()

    End Function
    ''' <summary>
    ''' Reads row 28 and, unlike the plain lookups, falls back to F_GruppoTransfers afterwards.
    ''' </summary>
    Function F_GruppoTransfersDaLoco() As Double

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        F_GruppoTransfersDaLoco = 0


        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 28 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then
            rs.MoveFirst()

            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                F_GruppoTransfersDaLoco = rs("IdGruppo").Value
            End If

        End If

        rs.Close()
        ' The fallback is decided on the final result, so it runs both when the row was missing
        ' (result still 0) and when the stored id itself satisfies IsNothing.IsNt.
        If IsNothing.IsNt(F_GruppoTransfersDaLoco) Then
            F_GruppoTransfersDaLoco = F_GruppoTransfers()
        End If
    End Function
    ''' <summary>
    ''' Reads row 29 with no fallback, so a missing row gives 0.
    ''' </summary>
    Function F_GruppoInviiDaloco() As Double

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        F_GruppoInviiDaloco = 0


        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 29 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then
            rs.MoveFirst()

            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                F_GruppoInviiDaloco = rs("IdGruppo").Value
            End If

        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Reads row 32; the test after Close hands over to F_IdGruppoTransitorio in the same way
    ''' F_GruppoTransfersDaLoco uses F_GruppoTransfers.
    ''' </summary>
    Function F_GruppoInviiTraloco() As Double

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        F_GruppoInviiTraloco = 0


        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 32 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then
            rs.MoveFirst()

            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                F_GruppoInviiTraloco = rs("IdGruppo").Value
            End If

        End If

        rs.Close()
        If IsNothing.IsNt(F_GruppoInviiTraloco) Then
            F_GruppoInviiTraloco = F_IdGruppoTransitorio()
        End If
    End Function
    ''' <summary>
    ''' Reads row 7 of the same table; 0 when absent.
    ''' </summary>
    Function F_GruppoPrestitiAProgetti() As Double

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        F_GruppoPrestitiAProgetti = 0


        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 7 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then
            rs.MoveFirst()

            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                F_GruppoPrestitiAProgetti = rs("IdGruppo").Value
            End If

        End If

        rs.Close()

    End Function
    ''' <summary>
    ''' Default is 1 rather than 0, so a caller cannot tell a missing sede from one whose stato is
    ''' 1.
    ''' </summary>
    Function Id_StatoGlobale() As Integer
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Id_StatoGlobale = 1
        ' Id_sedeglobale is module state read at call time; for example 5 produces "select idstato
        ' from elencosedi where idsede = 5".
        sqll = "select idstato from elencosedi where idsede = " & Id_sedeglobale


        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' AndAlso keeps the field from being read when the recordset is empty.
        If Not rs.EOF AndAlso Not IsNothing.IsNt(rs("IdStato").Value) Then
            Id_StatoGlobale = rs("IdStato").Value
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' The Id_Gruppo functions below each read IdGruppo from one tipoanagrafica row, ids 1 to 12 in
    ''' order; all return Integer and default to 0.
    ''' </summary>
    Function Id_GruppoClienti() As Integer
        Id_GruppoClienti = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = 1"
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()

            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                Id_GruppoClienti = rs("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Row 2 of tipoanagrafica; 2 is also the default type that F_IdTipoAnagrafica returns.
    ''' </summary>
    Function Id_GruppoFornitori() As Integer
        Id_GruppoFornitori = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = 2"
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()

            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                Id_GruppoFornitori = rs("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Row 3 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoConsulente() As Integer
        Id_GruppoConsulente = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = 3"
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()

            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                Id_GruppoConsulente = rs("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Row 4 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoDipendente() As Integer
        Id_GruppoDipendente = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = 4"
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()

            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                Id_GruppoDipendente = rs("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Row 5 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoCollaboratore() As Integer
        Id_GruppoCollaboratore = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = 5"
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()


            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                Id_GruppoCollaboratore = rs("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Row 6 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoDonor() As Integer
        Id_GruppoDonor = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = 6"
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()


            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                Id_GruppoDonor = rs("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Row 7 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoLStaff() As Integer
        Id_GruppoLStaff = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = 7"
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()


            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                Id_GruppoLStaff = rs("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Row 8 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoDonPrivato() As Integer
        Id_GruppoDonPrivato = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = 8"
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()


            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                Id_GruppoDonPrivato = rs("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function


    ''' <summary>
    ''' Row 9 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoFornEstero() As Integer
        Id_GruppoFornEstero = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = 9"
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()


            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                Id_GruppoFornEstero = rs("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Row 10 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoSoci() As Integer
        Id_GruppoSoci = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = 10"
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()


            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                Id_GruppoSoci = rs("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Row 11 of tipoanagrafica.
    ''' </summary>
    Function Id_GruppoVolontario() As Integer
        Id_GruppoVolontario = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = 11"
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()


            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                Id_GruppoVolontario = rs("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Row 12 of tipoanagrafica, the last of the mapped types.
    ''' </summary>
    Function Id_GruppoBeneficiario() As Integer
        Id_GruppoBeneficiario = 0
        sqll = "SELECT IdGruppo From  tipoanagrafica where id = 12"
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()


            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                Id_GruppoBeneficiario = rs("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Returns the IdMacro of a group in gruppicoge; 0 when the argument fails IsNothing.IsNt, the
    ''' group is missing or IdMacro fails the check.
    ''' </summary>
    Function MacroGruppo(ByRef IdGruppo) As Integer

        'Valore di ritorno
        MacroGruppo = 0
        If IsNothing.IsNt(IdGruppo) Then Exit Function

        Dim rs As ADODB.Recordset = New ADODB.Recordset
        ' The query only runs for positive ids; zero or negative ids keep the result at 0.
        If IdGruppo > 0 Then
            rs.Open("SELECT idmacro From gruppicoge where idgruppo= " & IdGruppo, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            ' On an empty result the recordset is closed here and the function exits before any
            ' field is read.
            If rs.EOF Then
                rs.Close()
                Exit Function
            End If
            If Not IsNothing.IsNt(rs("IdMacro").Value) Then MacroGruppo = rs("IdMacro").Value
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' True when at least one tipoanagrafica row points at this IdGruppo, that is, when the group
    ''' is one of those returned by the Id_Gruppo functions above.
    ''' </summary>
    Function IdContoLeggi(ByRef IdGruppo As Object) As Boolean

        Dim rs As ADODB.Recordset = New ADODB.Recordset
        IdContoLeggi = False

        Ssql = "SELECT tipoanagrafica.IdGruppo  "
        Ssql = Ssql & " From tipoanagrafica  "

        Ssql = Ssql & " where "
        ' CDbl converts the untyped argument before it is concatenated, so a value that cannot
        ' become a number raises an error here, before any query runs.
        Ssql = Ssql & " tipoanagrafica.IdGruppo= " & CDbl(IdGruppo)


        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then

            IdContoLeggi = True

        End If

        rs.Close()

    End Function
    ''' <summary>
    ''' Same gruppiCoge lookup as MacroGruppo but without the argument checks, and it builds its
    ''' query in Ssql instead of inline.
    ''' </summary>
    Public Function F_IdMacro(ByRef IdGruppo As Double) As Integer

        Dim rs As ADODB.Recordset = New ADODB.Recordset

        'Valore di ritorno
        F_IdMacro = 0

        Ssql = "SELECT idMacro  "
        Ssql = Ssql & " From gruppiCoge  "
        Ssql = Ssql & " where "
        Ssql = Ssql & " IdGruppo= " & IdGruppo


        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then
            If Not IsNothing.IsNt(rs("idMacro").Value) Then F_IdMacro = rs("idMacro").Value
        End If

        rs.Close()

    End Function
    ''' <summary>
    ''' Returns the idAreaBil of the progetti row whose Id matches, 0 when the argument fails
    ''' IsNothing.IsNt or no row matches.
    ''' </summary>
    Public Function F_IdAreaBil(ByRef IdProgetto As Double) As Integer

        Dim rs As ADODB.Recordset = New ADODB.Recordset

        'Valore di ritorno
        F_IdAreaBil = 0
        If IsNothing.IsNt(IdProgetto) Then
            Exit Function
        End If

        Ssql = "SELECT idAreaBil  "
        Ssql = Ssql & " From progetti  "
        Ssql = Ssql & " where "
        Ssql = Ssql & " Id= " & IdProgetto


        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then
            ' The value is assigned without the IsNothing.IsNt test used elsewhere in this module.
            F_IdAreaBil = rs("idAreaBil").Value
        End If

        rs.Close()

    End Function
    ''' <summary>
    ''' Finds the IdQuadro linked to a group through its IDBilETS column.
    ''' </summary>
    Public Function F_IdQuadro(ByRef CGruppo As Double) As Integer

        Dim rs As ADODB.Recordset = New ADODB.Recordset

        'Valore di ritorno
        F_IdQuadro = 0
        If IsNothing.IsNt(CGruppo) Then
            Exit Function
        End If

        Ssql = "Select  BLE.IdQuadro, BLE.IdGruppi"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " Gruppicoge "
        ' The outer join still returns the group row when IDBilETS matches nothing in
        ' BilancioRiclETSConn; IdQuadro is then null, the check below rejects it, and the result
        ' stays 0.
        Ssql = Ssql & " LEFT OUTER JOIN BilancioRiclETSConn AS BLE ON dbo.Gruppicoge.IDBilETS = BLE.Id"
        Ssql = Ssql & " where Gruppicoge.idgruppo= " & CGruppo

        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If Not rs.EOF AndAlso Not IsNothing.IsNt(rs("IdQuadro").Value) Then
            F_IdQuadro = rs("IdQuadro").Value
        End If

        rs.Close()

    End Function


    ''' <summary>
    ''' Reads the IdModello column of the first EstraiBilancioTutto row for the group; the argument
    ''' is passed ByVal, unlike its neighbours.
    ''' </summary>
    Public Function F_IdModulo(CGruppo As Double) As Integer

        Dim rs As ADODB.Recordset = New ADODB.Recordset

        'Valore di ritorno
        F_IdModulo = 0
        If IsNothing.IsNt(CGruppo) Then
            Exit Function
        End If

        Ssql = "Select  *"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " EstraiBilancioTutto "
        Ssql = Ssql & " where idgruppo= " & CGruppo

        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then
            F_IdModulo = rs("IdModello").Value
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Returns the IdGruppi string of a gruppicoge row, or an empty string when the argument fails
    ''' the check or no row matches.
    ''' </summary>
    Public Function F_IdGruppiP(ByRef CGruppo As Double) As String

        Dim rs As ADODB.Recordset = New ADODB.Recordset

        'Valore di ritorno
        F_IdGruppiP = ""
        If IsNothing.IsNt(CGruppo) Then
            Exit Function
        End If

        Ssql = "Select  IdGruppi"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " Gruppicoge "
        Ssql = Ssql & " where idgruppo= " & CGruppo

        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then
            F_IdGruppiP = rs("IdGruppi").Value
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Same as F_IdGruppiP, but the argument is matched against Conti.IdConto, so it must be an
    ''' account id even though it is named like a group.
    ''' </summary>
    Public Function F_IdGruppiC(ByRef CGruppo As Double) As String

        Dim rs As ADODB.Recordset = New ADODB.Recordset

        'Valore di ritorno
        F_IdGruppiC = ""
        If IsNothing.IsNt(CGruppo) Then
            Exit Function
        End If

        Ssql = "Select  IdGruppi"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " Conti "
        Ssql = Ssql & " where IdConto= " & CGruppo

        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then
            F_IdGruppiC = rs("IdGruppi").Value
        End If
        rs.Close()

    End Function


    ''' <summary>
    ''' The four functions below read IdGruppo from TabellaContiUtiliContributi rows 1 to 4; no
    ''' MoveFirst is needed because a freshly opened recordset already sits on its first row.
    ''' </summary>
    Function F_CreditoContratto() As Double

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        F_CreditoContratto = 0
        sqll = "SELECT * From  TabellaContiUtiliContributi where id = 1"
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then

            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then

                F_CreditoContratto = rs("IdGruppo").Value
            End If

        End If

        rs.Close()

    End Function
    ''' <summary>
    ''' Row 2 of TabellaContiUtiliContributi.
    ''' </summary>
    Function F_CdoEf() As Double

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        F_CdoEf = 0
        sqll = "SELECT * From  TabellaContiUtiliContributi where id = 2"
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then

            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                F_CdoEf = rs("IdGruppo").Value
            End If


        End If

        rs.Close()

    End Function
    ''' <summary>
    ''' Row 3 of TabellaContiUtiliContributi.
    ''' </summary>
    Function F_CdoOng() As Double

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        F_CdoOng = 0
        sqll = "SELECT * From  TabellaContiUtiliContributi where id = 3"
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then

            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                F_CdoOng = rs("IdGruppo").Value
            End If


        End If

        rs.Close()

    End Function
    ''' <summary>
    ''' Row 4 of TabellaContiUtiliContributi.
    ''' </summary>
    Function F_CdoCp() As Double

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        F_CdoCp = 0
        sqll = "SELECT * From  TabellaContiUtiliContributi where id = 4"
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then

            If Not IsNothing.IsNt(rs("IdGruppo").Value) Then
                F_CdoCp = rs("IdGruppo").Value
            End If


        End If

        rs.Close()
    End Function
    ''' <summary>
    ''' Returns the Idtipoanagrafica of a contact, defaulting to 2 when the argument fails
    ''' IsNothing.IsNt or the read fails.
    ''' </summary>
    Function F_IdTipoAnagrafica(ByRef idContatto) As Double

        Dim rs As ADODB.Recordset
        F_IdTipoAnagrafica = 2
        If IsNothing.IsNt(idContatto) Then Exit Function
        ' CInt runs before the error handler is installed, so an argument that cannot be converted
        ' raises to the caller instead of returning 2.
        Dim Contatto As Integer = CInt(idContatto)

        rs = New ADODB.Recordset


        ' From here on every error resumes at the next statement; for example, with no matching
        ' contact the field read fails, the assignment is skipped, and the result stays 2.
        On Error GoTo Errore
        ' A forward-only cursor is enough because only the first row is read.
        rs.Open("select Idtipoanagrafica from contatti where idcontatto = " & Contatto, cn, CursorTypeEnum.adOpenForwardOnly)
        F_IdTipoAnagrafica = rs("Idtipoanagrafica").Value

        rs.Close()

        Exit Function
Errore:
        Resume Next
    End Function
End Module
