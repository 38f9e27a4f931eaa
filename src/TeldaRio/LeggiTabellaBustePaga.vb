''' <summary>
''' Returns numeric ids read from two lookup tables: bustetabellacontiutili, read by a fixed row id,
''' and TipoAnagraficaCPartite, read by the row id that F_IdTipoAnagrafica gives for a contact.
''' Every function builds a query, opens an ADODB recordset on the shared connection cn, copies one
''' column from the first row, closes the recordset and returns 0 when no row is found, so callers
''' can treat 0 as no result. FF_L66, FF_Irpef, FF_CAppoggio and FF_CNoteSpese write the shared sql
''' string before opening, so that variable is left holding whichever of their queries ran last. A
''' few functions chain: FF_IdAltriFondiE and FF_AltriFondiP fall back to FF_InpsE and FF_InpsP, and
''' FF_IdGAltriFondiE passes FF_IdAltriFondiE's result through Conto_Collegato.
''' </summary>
Module LeggiTabellaBustePaga
    ''' <summary>
    ''' Returns Idcontonpw from the first BustePagaVellalorTabellaBase row whose CampoNpw fits the
    ''' pattern below. The result does not depend on the contact passed in.
    ''' </summary>
    Public Function FF_L66(ByRef idContatto As Double) As Double
        ' The query is built one clause per line, joined with vbCrLf, in the shared sql variable
        ' that Open reads below.
        sql = "Select "
        sql = sql & vbCrLf & " *"
        sql = sql & vbCrLf & " from BustePagaVellalorTabellaBase "
        ' LIKE with % wildcards accepts any CampoNpw that starts with L, has 66 somewhere after it
        ' and ends in 2014, for example L-66-2014 or LX66Y2014; with no ORDER BY, which matching
        ' row comes first is up to the database.
        sql = sql & vbCrLf & " where CampoNpw like 'L%66%2014'"
        Dim rs1 As New ADODB.Recordset
        FF_L66 = 0

        With rs1
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset,
                ADODB.LockTypeEnum.adLockPessimistic)
            ' AndAlso short-circuits, so Idcontonpw is never read on an empty recordset; with no
            ' match, or a value IsNt flags, the result stays at the 0 set above.
            If Not .EOF AndAlso Not IsNt(![Idcontonpw].Value) Then
                FF_L66 = !Idcontonpw.Value
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Returns IdIrpef from the TipoAnagraficaCPartite row whose id equals the contact's type id
    ''' from F_IdTipoAnagrafica, or 0 when IsNt flags idContatto or no such row exists.
    ''' </summary>
    Public Function FF_Irpef(ByRef idContatto As Double) As Double
        sql = "Select "
        sql = sql & vbCrLf & " *"
        sql = sql & vbCrLf & " from BustePagaVellalorTabellaBase "
        sql = sql & vbCrLf & " where CampoNpw like 'L%66%2014'"
        FF_Irpef = 0
        ' The empty Then branch means the database is touched only when IsNt does not flag
        ' idContatto; a flagged contact returns the initial 0.
        If IsNt(idContatto) Then
        Else
            Dim rs1 As New ADODB.Recordset
            With rs1
                ' The type id is concatenated straight into the query text, so F_IdTipoAnagrafica
                ' has to yield a number for the statement to be valid SQL.
                .Open("select * from TipoAnagraficaCPartite where id =" & F_IdTipoAnagrafica(idContatto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    ' The field is assigned with no IsNt test, so each type row is expected to
                    ' hold a number here; the other single-column readers of this table below
                    ' follow the same rule.
                    FF_Irpef = !IdIrpef.Value
                End If
                .Close()
            End With
        End If

    End Function

    ''' <summary>
    ''' Picks one of two fixed bustetabellacontiutili rows by the contact's type and returns its
    ''' idconto; 0 when IsNt flags the contact, the row is missing or IsNt flags idconto.
    ''' </summary>
    Public Function FF_CAppoggio(ByRef idContatto As Double) As Double
        FF_CAppoggio = 0

        If IsNt(idContatto) Then
        Else
            Dim rs1 As New ADODB.Recordset
            ' The case values are contact type ids, not table row ids. Types 19 and 7 read row 35;
            ' types 4 and 5 and every other type read row 34. Example: a contact of type 12 falls
            ' to Case Else and reads row 34, the same as types 4 and 5.
            Select Case F_IdTipoAnagrafica(idContatto)
                Case 19
                    sql = "select * from bustetabellacontiutili where id =35"
                Case 4
                    sql = "select * from bustetabellacontiutili where id =34"
                Case 5
                    sql = "select * from bustetabellacontiutili where id =34"
                Case 7
                    sql = "select * from bustetabellacontiutili where id =35"
                Case Else
                    sql = "select * from bustetabellacontiutili where id =34"
            End Select
            With rs1
                ' Every branch of the Select Case assigns sql, so the query opened here is always
                ' the one just chosen, never one left over from an earlier call.
                .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    ' The nested tests read idconto only when a row exists and keep the result at
                    ' 0 for a flagged value.
                    If Not IsNt(!idconto.Value) Then
                        FF_CAppoggio = !idconto.Value
                    End If
                End If
                .Close()
            End With
        End If

    End Function
    ''' <summary>
    ''' Same row choice as FF_CAppoggio, except that types 19 and 7 read row 36; every other type
    ''' reads row 34, the row FF_CAppoggio uses for them. There is no IsNt test on idContatto here,
    ''' so F_IdTipoAnagrafica is called for every input.
    ''' </summary>
    Public Function FF_CNoteSpese(ByRef idContatto As Double) As Double
        FF_CNoteSpese = 0
        Dim rs1 As New ADODB.Recordset
        Select Case F_IdTipoAnagrafica(idContatto)
            Case 19
                sql = "select * from bustetabellacontiutili where id =36"
            Case 4
                sql = "select * from bustetabellacontiutili where id =34"
            Case 5
                sql = "select * from bustetabellacontiutili where id =34"
            Case 7
                sql = "select * from bustetabellacontiutili where id =36"
            Case Else
                sql = "select * from bustetabellacontiutili where id =34"
        End Select
        With rs1
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(!idconto.Value) Then
                    FF_CNoteSpese = !idconto.Value
                End If
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Same lookup as FF_Irpef, returning the IdIrpefReg column of the contact type's row; 0 for a
    ''' flagged contact or a missing row.
    ''' </summary>
    Public Function FF_IrpefReg(ByRef idContatto As Double) As Double
        FF_IrpefReg = 0
        If IsNt(idContatto) Then
        Else
            Dim rs1 As New ADODB.Recordset
            With rs1
                .Open("select * from TipoAnagraficaCPartite where id =" & F_IdTipoAnagrafica(idContatto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    FF_IrpefReg = !IdIrpefReg.Value
                End If
                .Close()
            End With
        End If

    End Function

    ''' <summary>
    ''' Same lookup as FF_Irpef on the IdIrpefCom column; 0 for a flagged contact or when the type
    ''' has no row.
    ''' </summary>
    Public Function FF_IrpefCom(ByRef idContatto As Double) As Double
        FF_IrpefCom = 0
        If IsNt(idContatto) Then
        Else
            Dim rs1 As New ADODB.Recordset
            With rs1
                .Open("select * from TipoAnagraficaCPartite where id =" & F_IdTipoAnagrafica(idContatto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    FF_IrpefCom = !IdIrpefCom.Value
                End If
                .Close()
            End With
        End If
    End Function
    ''' <summary>
    ''' Returns IdInpsP for the contact's type, or 0. FF_AltriFondiP uses this as its fallback, so a
    ''' change here also changes that function's result whenever IdAltriFondiP gives no usable
    ''' value.
    ''' </summary>
    Public Function FF_InpsP(ByRef idContatto As Double) As Double
        FF_InpsP = 0
        If IsNt(idContatto) Then
        Else
            Dim rs1 As New ADODB.Recordset
            With rs1
                .Open("select * from TipoAnagraficaCPartite where id =" & F_IdTipoAnagrafica(idContatto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    FF_InpsP = !IdInpsP.Value
                End If
                .Close()
            End With
        End If
    End Function
    ''' <summary>
    ''' Returns IdInailP from the contact type's TipoAnagraficaCPartite row, with 0 for a flagged
    ''' contact or a missing row.
    ''' </summary>
    Public Function FF_InailP(ByRef idContatto As Double) As Double
        FF_InailP = 0
        If IsNt(idContatto) Then
        Else
            Dim rs1 As New ADODB.Recordset
            With rs1
                .Open("select * from TipoAnagraficaCPartite where id =" & F_IdTipoAnagrafica(idContatto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    FF_InailP = !IdInailP.Value
                End If
                .Close()
            End With
        End If
    End Function

    ''' <summary>
    ''' The column read is IdCInpsE, spelt differently from the function name. FF_IdAltriFondiE
    ''' falls back to this, and through it FF_IdGAltriFondiE depends on it too.
    ''' </summary>
    Public Function FF_InpsE(ByRef idContatto As Double) As Double
        FF_InpsE = 0
        If IsNt(idContatto) Then
        Else
            Dim rs1 As New ADODB.Recordset
            With rs1
                .Open("select * from TipoAnagraficaCPartite where id =" & F_IdTipoAnagrafica(idContatto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    FF_InpsE = !IdCInpsE.Value
                End If
                .Close()
            End With
        End If


    End Function
    ''' <summary>
    ''' Returns IdGInpsE for the contact's type, or 0 when the contact is flagged or the type row is
    ''' absent.
    ''' </summary>
    Public Function FF_GInpsE(ByRef idContatto As Double) As Double
        FF_GInpsE = 0
        If IsNt(idContatto) Then
        Else
            Dim rs1 As New ADODB.Recordset
            With rs1
                .Open("select * from TipoAnagraficaCPartite where id =" & F_IdTipoAnagrafica(idContatto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    FF_GInpsE = !IdGInpsE.Value
                End If
                .Close()
            End With
        End If


    End Function
    ''' <summary>
    ''' Reads the IdCInailE column of the contact type's row; 0 for a flagged contact or a missing
    ''' row.
    ''' </summary>
    Public Function FF_InailE(ByRef idContatto As Double) As Double
        FF_InailE = 0
        If IsNt(idContatto) Then
        Else
            Dim rs1 As New ADODB.Recordset
            With rs1
                .Open("select * from TipoAnagraficaCPartite where id =" & F_IdTipoAnagrafica(idContatto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    FF_InailE = !IdCInailE.Value
                End If
                .Close()
            End With
        End If


    End Function
    ''' <summary>
    ''' Returns IdGInailE from the same TipoAnagraficaCPartite row the other contact readers use, or
    ''' 0.
    ''' </summary>
    Public Function FF_GInailE(ByRef idContatto As Double) As Double
        FF_GInailE = 0
        If IsNt(idContatto) Then
        Else
            Dim rs1 As New ADODB.Recordset
            With rs1
                .Open("select * from TipoAnagraficaCPartite where id =" & F_IdTipoAnagrafica(idContatto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    FF_GInailE = !IdGInailE.Value
                End If
                .Close()
            End With
        End If


    End Function

    ''' <summary>
    ''' Returns IdCAltriFondiE for the contact's type, falling back to FF_InpsE when the result is a
    ''' value IsNt flags. Unlike the plain readers, a flagged IdCAltriFondiE is caught here and
    ''' leaves the result at 0.
    ''' </summary>
    Public Function FF_IdAltriFondiE(ByRef idContatto As Double) As Double
        FF_IdAltriFondiE = 0
        If IsNt(idContatto) Then
        Else
            Dim rs1 As New ADODB.Recordset
            With rs1
                .Open("select * from TipoAnagraficaCPartite where id =" & F_IdTipoAnagrafica(idContatto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    If Not IsNt(!IdCAltriFondiE.Value) Then
                        FF_IdAltriFondiE = !IdCAltriFondiE.Value
                    End If
                End If
                .Close()
            End With
            ' The fallback test runs after the recordset is closed; FF_InpsE repeats the type
            ' lookup and opens the same row again to read IdCInpsE. At this point the result is
            ' either 0 or the IdCAltriFondiE value.
            If IsNt(FF_IdAltriFondiE) Then
                FF_IdAltriFondiE = FF_InpsE(idContatto)
            End If
        End If


    End Function
    ''' <summary>
    ''' Takes the id from FF_IdAltriFondiE, including its FF_InpsE fallback, and returns what
    ''' Conto_Collegato gives for it; a flagged idContatto returns 0 without calling either.
    ''' </summary>
    Public Function FF_IdGAltriFondiE(ByRef idContatto As Double) As Double
        FF_IdGAltriFondiE = 0
        If IsNt(idContatto) Then
        Else
            FF_IdGAltriFondiE = Conto_Collegato(FF_IdAltriFondiE(idContatto))
        End If
    End Function
    ''' <summary>
    ''' Mirrors FF_IdAltriFondiE on the IdAltriFondiP column, with FF_InpsP as the fallback.
    ''' </summary>
    Public Function FF_AltriFondiP(ByRef idContatto As Double) As Double
        FF_AltriFondiP = 0
        If IsNt(idContatto) Then
        Else
            Dim rs1 As New ADODB.Recordset
            With rs1
                .Open("select * from TipoAnagraficaCPartite where id =" & F_IdTipoAnagrafica(idContatto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    If Not IsNt(!IdAltriFondiP.Value) Then
                        FF_AltriFondiP = !IdAltriFondiP.Value
                    End If
                End If
                .Close()
            End With
            ' Reached with 0 when the row is missing or IdAltriFondiP was flagged, or with the
            ' read value; when IsNt flags it, FF_InpsP repeats the type lookup and query.
            If IsNt(FF_AltriFondiP) Then
                FF_AltriFondiP = FF_InpsP(idContatto)
            End If
        End If


    End Function

    ''' <summary>
    ''' Returns IdGIrapE for the contact's type, or 0 for a flagged contact or a missing type row.
    ''' </summary>
    Public Function FF_IdGIrapE(ByRef idContatto As Double) As Double
        FF_IdGIrapE = 0
        If IsNt(idContatto) Then
        Else
            Dim rs1 As New ADODB.Recordset
            With rs1
                .Open("select * from TipoAnagraficaCPartite where id =" & F_IdTipoAnagrafica(idContatto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    FF_IdGIrapE = !IdGIrapE.Value
                End If
                .Close()
            End With
        End If
    End Function
    ''' <summary>
    ''' Reads IdIrapP from the contact type's row in the same way; 0 when nothing is found.
    ''' </summary>
    Public Function FF_IdIrapP(ByRef idContatto As Double) As Double
        FF_IdIrapP = 0
        If IsNt(idContatto) Then
        Else
            Dim rs1 As New ADODB.Recordset
            With rs1
                .Open("select * from TipoAnagraficaCPartite where id =" & F_IdTipoAnagrafica(idContatto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    FF_IdIrapP = !IdIrapP.Value
                End If
                .Close()
            End With
        End If

    End Function
    ''' <summary>
    ''' Returns idconto of bustetabellacontiutili row 1. The parameterless readers below all share
    ''' this shape and differ only in the fixed row id they read.
    ''' </summary>
    Public Function F_ContoDipendenti() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoDipendenti = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 1", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' AndAlso keeps idconto from being read on an empty recordset, so a missing row yields
            ' 0 instead of an error; a value IsNt flags also gives 0.
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoDipendenti = !idconto.Value
            End If

            .Close()
        End With
    End Function
    ''' <summary>
    ''' Row 2; result 0 when the row is absent or its idconto is flagged.
    ''' </summary>
    Public Function F_ContoCoCoCo() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoCoCoCo = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 2", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoCoCoCo = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 3, the first of the three consecutive rows, 3 to 5, read by the DebitoPersonale readers.
    ''' </summary>
    Public Function F_ContoInpsDebitoPersonale() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInpsDebitoPersonale = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 3", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInpsDebitoPersonale = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 4 of bustetabellacontiutili, between the Inps and Inail DebitoPersonale rows.
    ''' </summary>
    Public Function F_ContoIrpefDebitoPersonale() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoIrpefDebitoPersonale = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 4", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoIrpefDebitoPersonale = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 5, the last of the DebitoPersonale group.
    ''' </summary>
    Public Function F_ContoInailDebitoPersonale() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInailDebitoPersonale = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 5", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInailDebitoPersonale = !idconto.Value
            End If

            .Close()
        End With
    End Function


    ''' <summary>
    ''' Row 6; 0 when the row is missing or IsNt flags its idconto.
    ''' </summary>
    Public Function F_ContoPagamentiModellounico() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoPagamentiModellounico = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 6", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoPagamentiModellounico = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 7, paired with row 8 read by F_ContoInailPersonaleEconomico.
    ''' </summary>
    Public Function F_ContoInpsPersonaleEconomico() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInpsPersonaleEconomico = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 7", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInpsPersonaleEconomico = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 8; same empty and flagged handling as the other fixed-row readers.
    ''' </summary>
    Public Function F_ContoInailPersonaleEconomico() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInailPersonaleEconomico = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 8", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInailPersonaleEconomico = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 9; 0 when the row is missing or idconto is flagged.
    ''' </summary>
    Public Function F_ContoDonazione() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoDonazione = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 9", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoDonazione = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Reads row id 9 and returns its idconto, or 0 when the row is absent or the value is flagged.
    ''' </summary>
    Public Function F_ContoFdoGaranzia() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoFdoGaranzia = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 9", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoFdoGaranzia = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 10, followed by row 11 for the regional reader.
    ''' </summary>
    Public Function F_ContoIrpefAddizionaleComunale() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoIrpefAddizionaleComunale = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 10", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoIrpefAddizionaleComunale = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 11; result 0 on a missing row or flagged idconto.
    ''' </summary>
    Public Function F_ContoIrpefAddizionaleRegionale() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoIrpefAddizionaleRegionale = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 11", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoIrpefAddizionaleRegionale = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 12, the first of the CoCoCo debt rows 12 to 14 (Irpef, Inps, Inail in that order).
    ''' </summary>
    Public Function F_ContoIrpefDebitoCoCoCo() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoIrpefDebitoCoCoCo = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 12", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoIrpefDebitoCoCoCo = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 13 of the CoCoCo debt group.
    ''' </summary>
    Public Function F_ContoInpsDebitoCoCoCo() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInpsDebitoCoCoCo = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 13", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInpsDebitoCoCoCo = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 14, closing the CoCoCo debt group.
    ''' </summary>
    Public Function F_ContoInailDebitoCoCoCo() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInailDebitoCoCoCo = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 14", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInailDebitoCoCoCo = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 15; the other apprentice debt rows are 22 and 23, not next to this one.
    ''' </summary>
    Public Function F_ContoIrpefDebitoApprendisti() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoIrpefDebitoApprendisti = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 15", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoIrpefDebitoApprendisti = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 16, paired with row 17 for the Inail economic reader of the same group.
    ''' </summary>
    Public Function F_ContoInpsEconomicoPERSONALEESPATRIATO() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInpsEconomicoPERSONALEESPATRIATO = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 16", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInpsEconomicoPERSONALEESPATRIATO = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 17; 0 when the row is missing or idconto is flagged.
    ''' </summary>
    Public Function F_ContoInailEconomicoPERSONALEESPATRIATO() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInailEconomicoPERSONALEESPATRIATO = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 17", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInailEconomicoPERSONALEESPATRIATO = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 18, between the two PERSONALEESPATRIATO groups.
    ''' </summary>
    Public Function F_ContoOneriLocali() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoOneriLocali = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 18", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoOneriLocali = !idconto.Value
            End If

            .Close()
        End With
    End Function


    ''' <summary>
    ''' Row 19, the first of the PERSONALEESPATRIATO debt rows 19 to 21.
    ''' </summary>
    Public Function F_ContoInpsDebitoPERSONALEESPATRIATO() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInpsDebitoPERSONALEESPATRIATO = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 19", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInpsDebitoPERSONALEESPATRIATO = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 20 of the PERSONALEESPATRIATO debt group.
    ''' </summary>
    Public Function F_ContoIrpefDebitoPERSONALEESPATRIATO() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoIrpefDebitoPERSONALEESPATRIATO = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 20", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoIrpefDebitoPERSONALEESPATRIATO = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 21, closing the PERSONALEESPATRIATO debt group.
    ''' </summary>
    Public Function F_ContoInailDebitoPERSONALEESPATRIATO() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInailDebitoPERSONALEESPATRIATO = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 21", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInailDebitoPERSONALEESPATRIATO = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 22; with row 23 it completes the apprentice debt accounts begun at row 15.
    ''' </summary>
    Public Function F_ContoInpsDebitoApprendisti() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInpsDebitoApprendisti = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 22", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInpsDebitoApprendisti = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 23; same empty and flagged handling as the other fixed-row readers.
    ''' </summary>
    Public Function F_ContoInailDebitoApprendisti() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInailDebitoApprendisti = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 23", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInailDebitoApprendisti = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 24, paired with row 25 for the Inail apprentice economic reader.
    ''' </summary>
    Public Function F_ContoInpsApprendistiEconomico() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInpsApprendistiEconomico = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 24", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInpsApprendistiEconomico = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 25; 0 when the row is missing or IsNt flags idconto.
    ''' </summary>
    Public Function F_ContoInailApprendistiEconomico() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInailApprendistiEconomico = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 25", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInailApprendistiEconomico = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 26, the start of the Operai block that runs through row 31.
    ''' </summary>
    Public Function F_ContoOperai() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoOperai = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 26", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoOperai = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 27, the first Operai debt row; rows 27 to 29 are Inps, Irpef and Inail.
    ''' </summary>
    Public Function F_ContoInpsDebitoOperai() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInpsDebitoOperai = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 27", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInpsDebitoOperai = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 28 of the Operai debt group.
    ''' </summary>
    Public Function F_ContoIrpefDebitoOperai() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoIrpefDebitoOperai = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 28", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoIrpefDebitoOperai = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 29, closing the Operai debt group.
    ''' </summary>
    Public Function F_ContoInailDebitoOperai() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInailDebitoOperai = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 29", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInailDebitoOperai = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 30, paired with row 31 for the Inail Operai economic reader.
    ''' </summary>
    Public Function F_ContoInpsOperaiEconomico() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInpsOperaiEconomico = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 30", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInpsOperaiEconomico = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 31, the last row of the Operai block.
    ''' </summary>
    Public Function F_ContoInailOperaiEconomico() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInailOperaiEconomico = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 31", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInailOperaiEconomico = !idconto.Value
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Row 32, paired with row 33 for F_ContoInailCoCoCo.
    ''' </summary>
    Public Function F_ContoInpsCoCoCo() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInpsCoCoCo = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 32", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInpsCoCoCo = !idconto.Value
            End If

            .Close()
        End With
    End Function


    ''' <summary>
    ''' Row 33 is the highest id read by the parameterless readers; rows 34 to 36 are reached only
    ''' through FF_CAppoggio and FF_CNoteSpese.
    ''' </summary>
    Public Function F_ContoInailCoCoCo() As Double
        Dim rs1 As New ADODB.Recordset
        F_ContoInailCoCoCo = 0
        With rs1
            .Open("select * from bustetabellacontiutili where id = 33", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF AndAlso Not IsNt(!idconto.Value) Then
                F_ContoInailCoCoCo = !idconto.Value
            End If

            .Close()
        End With
    End Function

End Module
