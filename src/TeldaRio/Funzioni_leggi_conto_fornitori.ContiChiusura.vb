' Looks up the configured groups and accounts used for opening and closing entries, keeps named
' done-flags in the flagfatto table, and generates temporary badge codes. Most lookups open an
' ADODB recordset on the shared connection cn, read only the first row, and return 0 when there is
' no row or the value is null. A row id of TabellaContiUtili picks the configured group. The
' Id_GruppoChiusura functions return that group directly, while the Id_ContoChiusura functions
' join it to Conti to find the account for one project and year. F_EseguoSP sets a flag that
' F_EseguitaSP later reads back.
Partial Module Funzioni_leggi_conto_fornitori


    ''' <summary>
    ''' Fills arrConto with nine group ids and, at the same index, arrGruppo with the result of
    ''' Conto_Collegato for each, so the two arrays line up position by position. Both arrays are
    ''' passed ByRef and resized here, so their earlier contents and size are discarded. Errors are
    ''' resumed, so a lookup that fails leaves its slot at 0 and the loop carries on.
    ''' </summary>
    Public Sub IdGruppoLeggiContiChiusura(ByRef arrConto() As Integer, ByRef arrGruppo() As Integer)
        On Error Resume Next
        ReDim arrConto(8)
        ReDim arrGruppo(8)
        ' Seven of the nine slots take the opening group. Only slots 1 and 4 use the E and P
        ' closing groups. Each value is narrowed to Integer when it is assigned.
        arrConto(0) = Id_GruppoApertura()   'PreviApertura 
        arrConto(1) = Id_GruppoChiusuraE()  'PreviConsuntivo
        arrConto(2) = Id_GruppoApertura()   'ImmobApertura 
        arrConto(3) = Id_GruppoApertura()   'RimElemApertura 
        arrConto(4) = Id_GruppoChiusuraP()  'ImmobConsuntivo
        arrConto(5) = Id_GruppoApertura()   'RimElemConsuntivo
        arrConto(6) = Id_GruppoApertura()   'GualdaApertura
        arrConto(7) = Id_GruppoApertura()   'PreviFRApertura
        arrConto(8) = Id_GruppoApertura()   'PreviFRConsuntivo

        For i = 0 To 8
            ' C_Conto is reset to 0 on every pass, so a slot that IsNt flags passes 0 to
            ' Conto_Collegato instead of the previous slot's value.
            Dim C_Conto As Double = 0
            If IsNt([arrConto](i)) = False Then
                C_Conto = arrConto(i)
            End If
            arrGruppo(i) = Conto_Collegato(C_Conto)
        Next

    End Sub


    ''' <summary>
    ''' Reads the group configured in row 31 of TabellaContiUtili. A missing row or a null IdGruppo
    ''' gives 0, and because there is no error handler, a failed query reaches the caller.
    ''' </summary>
    Public Function Id_GruppoSopravvenienzeAttive() As Double
        Id_GruppoSopravvenienzeAttive = 0
        Dim rs As New ADODB.Recordset
        Dim strsql As String = ""

        strsql = "SELECT  IdGruppo From TabellaContiUtili "
        strsql = strsql & " where id = "
        strsql = strsql & " 31 "

        rs.Open(strsql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs.Fields("IdGruppo").Value) = False Then
                Id_GruppoSopravvenienzeAttive = rs.Fields("IdGruppo").Value
            End If
        End If
        rs.Close()

    End Function


    ''' <summary>
    ''' Returns True only when a flagfatto row matches Stringa and its SiNo is set. A null Stringa,
    ''' no matching row or a false SiNo all give False.
    ''' </summary>
    Public Function F_EseguitaSP(ByRef Stringa) As Boolean

        F_EseguitaSP = False
        If IsNt(Stringa) = True Then Exit Function

        Dim rs As New ADODB.Recordset
        Dim strsql As String
        With rs
            ' Single quotes are doubled so that a description containing an apostrophe still makes
            ' valid SQL. Because the match uses LIKE, any % or _ in Stringa acts as a wildcard,
            ' and only the SiNo of the first matching row is read.
            strsql = "select * from flagfatto where Descrizione like '" & Replace(Stringa, "'", "''") & "'"
            .Open(strsql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = True Then
                .Close()
                Exit Function
            End If
            If .Fields("SiNo").Value Then F_EseguitaSP = True
            .Close()
        End With

    End Function

    ''' <summary>
    ''' Sets the flag that F_EseguitaSP reads. The first row matching Stringa is updated, or a new
    ''' row with that description is added when none matches.
    ''' </summary>
    Public Sub F_EseguoSP(ByRef Stringa)

        If IsNt(Stringa) = True Then Exit Sub

        Dim rs As New ADODB.Recordset
        Dim strsql As String
        With rs
            strsql = "select * from flagfatto where Descrizione like '" & Replace(Stringa, "'", "''") & "'"
            .Open(strsql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF Then
                .AddNew()
                .Fields("descrizione").Value = Stringa
            End If
            ' This runs in both branches, so a repeated call rewrites True on the existing row
            ' instead of adding a duplicate.
            .Fields("SiNo").Value = True
            .Update()
            .Close()
        End With

    End Sub

    ''' <summary>
    ''' Returns True only when C_Conto occurs as an IdGruppo in TipoAnagrafica and F_IdMacro gives 4
    ''' for it. The macro is checked only after that row is found.
    ''' </summary>
    Public Function F_GruppoDebitoAanagrafica(C_Conto As Double) As Boolean
        F_GruppoDebitoAanagrafica = False
        On Error Resume Next
        If IsNt(C_Conto) = True Then Exit Function
        Dim rs As New ADODB.Recordset
        rs.Open("select IdGruppo from  TipoAnagrafica where IdGruppo = " & CStr(C_Conto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If F_IdMacro(C_Conto) = 4 Then 'debiti
                F_GruppoDebitoAanagrafica = True
            End If
        End If
        rs.Close()
        rs = Nothing

    End Function


    ''' <summary>
    ''' Builds a badge from a two-character type prefix, the site number and a five-place counter
    ''' one above the highest existing badge with the same prefix. If either input is flagged by
    ''' IsNt, the result is "".
    ''' </summary>
    Public Function F_NewBadgeTemp(C_tipo_contatto As Double, c_sede As Double) As String
        F_NewBadgeTemp = ""

        If IsNothing.IsNt(C_tipo_contatto) = True Then Exit Function
        If IsNothing.IsNt(c_sede) = True Then Exit Function
        Dim TipoBad As String = ""
        Dim rs_badge As New ADODB.Recordset

        TipoBad = Left(CaricaValoriControlli.CaricaValore("tipoanagrafica", "tipoanagrafe", "idtipoanagrafica", C_tipo_contatto), 2)

        ' For example, a tipoanagrafe starting "AB" with site 3 gives the prefix "AB03". A site
        ' above 99 prints three or more digits, which makes the prefix longer.
        TipoBad = TipoBad & Format(c_sede, "00")

        With rs_badge
            ' Only badges starting with the prefix are considered, and max compares them as text.
            .Open("select max(badge) as Massimo from contatti where badge like '" & Replace(TipoBad, "'", "''") & "%'", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                Dim Nr As Integer = 0
                If IsNt(.Fields("Massimo").Value) = False Then
                    ' Continuing the example, a highest badge of "AB0300041" gives Right "00041",
                    ' and 41 + 1 = 42, which is appended through FormatIntZero with width 5. A
                    ' tail that is not numeric makes CDbl raise an error to the caller, because
                    ' there is no handler.
                    Nr = CDbl(Right(Trim(.Fields("Massimo").Value), 5)) + 1
                Else
                    ' When no badge has the prefix, numbering starts at 1. The string "1" converts
                    ' back to the Integer Nr.
                    Nr = CStr(1)
                End If
                TipoBad = TipoBad & FormatIntZero(Nr, 5, "0")
            End If
            .Close()
        End With

        F_NewBadgeTemp = TipoBad

    End Function


    ''' <summary>
    ''' Finds the Conti account whose group is the one configured in row 9 of TabellaContiUtili,
    ''' restricted to project C_Prog and year Anno. It returns 0 when nothing matches or the id is
    ''' null, and only the first joined row is read if several match.
    ''' </summary>
    Public Function Id_ContoChiusuraAAE(C_Prog As Double, Anno As Integer) As Double
        Id_ContoChiusuraAAE = 0
        Dim rs As New ADODB.Recordset
        Dim strsql As String = "SELECT "

        strsql = strsql & vbCrLf & " C.IdConto "
        strsql = strsql & vbCrLf & " From TabellaContiUtili T "
        strsql = strsql & vbCrLf & " Inner Join Conti C on C.idgruppo = T.idgruppo "
        strsql = strsql & vbCrLf & " where "
        strsql = strsql & vbCrLf & " T.id = 9 "
        ' CStr follows the current culture, so the project id forms a valid SQL number only when
        ' it is whole.
        strsql = strsql & vbCrLf & " and C.idprogetto = " & CStr(C_Prog)
        strsql = strsql & vbCrLf & " and C.anno = " & CStr(Anno)

        rs.Open(strsql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If IsNt(rs.Fields("IdConto").Value) = False Then
                Id_ContoChiusuraAAE = rs.Fields("IdConto").Value
            End If
        End If
        rs.Close()

    End Function


    ''' <summary>
    ''' Returns the IdGruppo of row 13 as it is stored. Unlike the Id_ContoChiusura lookups, it is
    ''' not narrowed to a project or year.
    ''' </summary>
    Public Function Id_GruppoChiusuraAAP() As Double
        Id_GruppoChiusuraAAP = 0
        Dim rs As New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtili where id = 13 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If IsNt(rs.Fields("IdGruppo").Value) = False Then
                Id_GruppoChiusuraAAP = rs.Fields("IdGruppo").Value
            End If
        End If
        rs.Close()

    End Function


    ''' <summary>
    ''' Uses the same project-and-year join as Id_ContoChiusuraAAE, but keyed on configured row 8.
    ''' </summary>
    Public Function Id_ContoChiusuraACE(C_Prog As Double, Anno As Integer) As Double
        Id_ContoChiusuraACE = 0
        Dim rs As New ADODB.Recordset
        Dim strsql As String = "SELECT "

        strsql = strsql & vbCrLf & " C.IdConto "
        strsql = strsql & vbCrLf & "  From TabellaContiUtili T "
        strsql = strsql & vbCrLf & " Inner Join Conti C on C.idgruppo = T.idgruppo "
        strsql = strsql & vbCrLf & " where "
        strsql = strsql & vbCrLf & " T.id = 8 "
        strsql = strsql & vbCrLf & " and C.idprogetto = " & CStr(C_Prog)
        strsql = strsql & vbCrLf & " and C.anno = " & CStr(Anno)

        rs.Open(strsql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If IsNt(rs.Fields("IdConto").Value) = False Then
                Id_ContoChiusuraACE = rs.Fields("IdConto").Value
            End If
        End If
        rs.Close()

    End Function


    ''' <summary>
    ''' Returns the group of row 12, or 0 when the row or its group is missing.
    ''' </summary>
    Public Function Id_GruppoChiusuraACP() As Double
        Id_GruppoChiusuraACP = 0
        Dim rs As New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtili where id = 12 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If IsNt(rs.Fields("IdGruppo").Value) = False Then
                Id_GruppoChiusuraACP = rs.Fields("IdGruppo").Value
            End If
        End If
        rs.Close()

    End Function


    ''' <summary>
    ''' Uses the same join, keyed on configured row 3.
    ''' </summary>
    Public Function Id_ContoChiusuraAEE(C_Prog As Double, Anno As Integer) As Double
        Id_ContoChiusuraAEE = 0
        Dim rs As New ADODB.Recordset
        Dim strsql As String = "SELECT "

        strsql = strsql & vbCrLf & " C.IdConto "
        strsql = strsql & vbCrLf & "  From TabellaContiUtili T "
        strsql = strsql & vbCrLf & " Inner Join Conti C on C.idgruppo = T.idgruppo "
        strsql = strsql & vbCrLf & " where "
        strsql = strsql & vbCrLf & " T.id = 3 "
        strsql = strsql & vbCrLf & " and C.idprogetto = " & CStr(C_Prog)
        strsql = strsql & vbCrLf & " and C.anno = " & CStr(Anno)

        rs.Open(strsql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If IsNt(rs.Fields("IdConto").Value) = False Then
                Id_ContoChiusuraAEE = rs.Fields("IdConto").Value
            End If
        End If
        rs.Close()

    End Function


    ''' <summary>
    ''' Returns the group of row 4, or 0 when the row or its group is missing.
    ''' </summary>
    Public Function Id_GruppoChiusuraAEP() As Double
        Id_GruppoChiusuraAEP = 0
        Dim rs As New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtili where id = 4 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If IsNt(rs.Fields("IdGruppo").Value) = False Then
                Id_GruppoChiusuraAEP = rs.Fields("IdGruppo").Value
            End If
        End If
        rs.Close()

    End Function


    ''' <summary>
    ''' Uses the same join, keyed on configured row 10.
    ''' </summary>
    Public Function Id_ContoChiusuraAFRE(C_Prog As Double, Anno As Integer) As Double
        Id_ContoChiusuraAFRE = 0
        Dim rs As New ADODB.Recordset
        Dim strsql As String = "SELECT "

        strsql = strsql & vbCrLf & " C.IdConto "
        strsql = strsql & vbCrLf & "  From TabellaContiUtili T "
        strsql = strsql & vbCrLf & " Inner Join Conti C on C.idgruppo = T.idgruppo "
        strsql = strsql & vbCrLf & " where "
        strsql = strsql & vbCrLf & " T.id = 10 "
        strsql = strsql & vbCrLf & " and C.idprogetto = " & CStr(C_Prog)
        strsql = strsql & vbCrLf & " and C.anno = " & CStr(Anno)

        rs.Open(strsql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If IsNt(rs.Fields("IdConto").Value) = False Then
                Id_ContoChiusuraAFRE = rs.Fields("IdConto").Value
            End If
        End If
        rs.Close()

    End Function


    ''' <summary>
    ''' Returns the group of row 14, or 0 when the row or its group is missing.
    ''' </summary>
    Public Function Id_GruppoChiusuraAFRP() As Double
        Id_GruppoChiusuraAFRP = 0
        Dim rs As New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtili where id = 14 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If IsNt(rs.Fields("IdGruppo").Value) = False Then
                Id_GruppoChiusuraAFRP = rs.Fields("IdGruppo").Value
            End If
        End If
        rs.Close()

    End Function


    ''' <summary>
    ''' Uses the same join, keyed on configured row 11.
    ''' </summary>
    Public Function Id_ContoChiusuraASE(C_Prog As Double, Anno As Integer) As Double
        Id_ContoChiusuraASE = 0
        Dim rs As New ADODB.Recordset
        Dim strsql As String = "SELECT "

        strsql = strsql & vbCrLf & " C.IdConto "
        strsql = strsql & vbCrLf & "  From TabellaContiUtili T "
        strsql = strsql & vbCrLf & " Inner Join Conti C on C.idgruppo = T.idgruppo "
        strsql = strsql & vbCrLf & " where "
        strsql = strsql & vbCrLf & " T.id = 11 "
        strsql = strsql & vbCrLf & " and C.idprogetto = " & CStr(C_Prog)
        strsql = strsql & vbCrLf & " and C.anno = " & CStr(Anno)

        rs.Open(strsql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If IsNt(rs.Fields("IdConto").Value) = False Then
                Id_ContoChiusuraASE = rs.Fields("IdConto").Value
            End If
        End If
        rs.Close()

    End Function


    ''' <summary>
    ''' Returns the group of row 15. As with the other group lookups, a failed query raises an error
    ''' to the caller.
    ''' </summary>
    Public Function Id_GruppoChiusuraASP() As Double
        Id_GruppoChiusuraASP = 0
        Dim rs As New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtili where id = 15 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If IsNt(rs.Fields("IdGruppo").Value) = False Then
                Id_GruppoChiusuraASP = rs.Fields("IdGruppo").Value
            End If
        End If
        rs.Close()

    End Function
End Module
