' Looks up the account or group ids that stand for fixed accounting roles, each stored as a row of
' a settings table (TabellaContiUtili, TabellaContiUtiliTransfersHq or busteTabellacontiutili)
' picked by a fixed id, over the shared connection cn. Each lookup opens a keyset recordset with
' pessimistic locking and reads idconto, or IdGruppo, from the matching row. It closes the
' recordset and returns 0 when no row matches or IsNt reports true for the field. Several income
' functions pair the row 21 account with a donor row's account, each using the other as a
' fallback. Id_NuovoContatto is separate: it hands out the next contact id inside a block of
' 100000 ids per site.
Imports ADODB
Partial Module Funzioni_leggi_conto_fornitori
    ''' <summary>
    ''' Reads the account of row 9 in TabellaContiUtiliTransfersHq; the result is set to 0 first, so
    ''' a missing row or a field rejected by IsNt gives 0.
    ''' </summary>
    Function Id_ContoCreditiTerzi() As Double
        Id_ContoCreditiTerzi = 0
        Dim rs As New ADODB.Recordset
        ' The pessimistic lock on the row lasts only until rs.Close below, since the recordset is
        ' local to the call.
        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 9 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                Id_ContoCreditiTerzi = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function


    ''' <summary>
    ''' Prefers the row 21 account from Id_ContoITemp and turns to the row 33 account from
    ''' F_AvereIDonorTemp only when IsNt reports true for the first result; F_AvereIntroitiDonor
    ''' tries the same two rows in the opposite order.
    ''' </summary>
    Function Id_ContoIntroiti() As Double
        Dim C_Temp As Double
        Id_ContoIntroiti = 0
        C_Temp = 0
        C_Temp = Id_ContoITemp()
        If IsNt(C_Temp) = False Then
            Id_ContoIntroiti = C_Temp

        Else

            C_Temp = F_AvereIDonorTemp()
            Id_ContoIntroiti = C_Temp
        End If

    End Function
    ''' <summary>
    ''' Row 21 lookup. The value passes through the shared variable C_Temp2, which is reset to 0
    ''' first so that a value left by an earlier call cannot come back when this row's field is
    ''' rejected.
    ''' </summary>
    Function Id_ContoITemp() As Double
        Id_ContoITemp = 0
        C_Temp2 = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 21 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                C_Temp2 = rs("idconto").Value
            End If
            ' Assigned whenever the row exists, so a rejected field returns the 0 set at the top
            ' rather than a stale value.
            Id_ContoITemp = C_Temp2
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Donor income account, credit side: row 33 first, with row 21 through Id_ContoITemp as the
    ''' fallback when IsNt reports true for the first result.
    ''' </summary>
    Function F_AvereIntroitiDonor() As Double
        Dim C_Temp As Double
        F_AvereIntroitiDonor = 0
        C_Temp = 0
        C_Temp = F_AvereIDonorTemp()
        If IsNt(C_Temp) = False Then
            F_AvereIntroitiDonor = C_Temp

        Else

            C_Temp = Id_ContoITemp()
            F_AvereIntroitiDonor = C_Temp
        End If
    End Function
    Function F_AvereIDonorTemp() As Double
        F_AvereIDonorTemp = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 33 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                F_AvereIDonorTemp = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Same two-step pattern with row 35 as the first choice and row 21 as the fallback.
    ''' </summary>
    Function F_AvereIntroitiLocoDonor() As Double
        Dim C_Temp As Double
        F_AvereIntroitiLocoDonor = 0
        C_Temp = 0
        C_Temp = F_AvereILocoDonorTemp()
        If IsNt(C_Temp) = False Then
            F_AvereIntroitiLocoDonor = C_Temp

        Else

            C_Temp = Id_ContoITemp()
            F_AvereIntroitiLocoDonor = C_Temp
        End If

    End Function

    Function F_AvereILocoDonorTemp() As Double
        F_AvereILocoDonorTemp = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 35 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                F_AvereILocoDonorTemp = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Same two-step pattern for the debit side, with row 34 first and row 21 as the fallback.
    ''' </summary>
    Function F_DareIntroitiDonor() As Double
        Dim C_Temp As Double
        F_DareIntroitiDonor = 0
        C_Temp = 0
        C_Temp = F_DareIDonorTemp()
        If IsNt(C_Temp) = False Then
            F_DareIntroitiDonor = C_Temp

        Else

            C_Temp = Id_ContoITemp()
            F_DareIntroitiDonor = C_Temp
        End If
    End Function
    Function F_DareIDonorTemp() As Double
        F_DareIDonorTemp = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 34 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                F_DareIDonorTemp = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Group of the row 21 income account. IdGruppo is aliased to IDConto so it is read under the
    ''' field name the other lookups use, then passed to Conto_Collegato, whose result is returned.
    ''' A missing or rejected value skips Conto_Collegato and returns 0.
    ''' </summary>
    Function Id_GruppoIntroiti() As Double
        Dim C_Temp As Double
        Id_GruppoIntroiti = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  IdGruppo as IDConto From TabellaContiUtiliTransfersHq where id = 21 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' There is no MoveFirst here: a newly opened ADO recordset that is not at EOF already sits
        ' on its first record, so this reads the same row as the lookups that call MoveFirst.
        If rs.EOF = False Then

            If IsNt(rs("idconto").Value) = False Then
                C_Temp = rs("idconto").Value
                Id_GruppoIntroiti = Conto_Collegato(C_Temp)
            End If
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Each site owns a block of 100000 contact ids starting at Id_sedeGlobale * 100000. The next
    ''' id is one past the highest id already in that block.
    ''' </summary>
    Function Id_NuovoContatto() As Double
        Dim Elem As Long
        Dim rsc As ADODB.Recordset
        Dim i As Integer

        Id_NuovoContatto = 0
        ' When IsNt reports true for the site id, IdSedeGlobal is called before the id is used to
        ' place the block.
        If IsNt(Id_sedeGlobale) = True Then
            IdSedeGlobal()
        End If
        ' Int drops any fraction. For example, Id_sedeGlobale = 3 gives Elem = 300000, and the
        ' block is 300000 to 399999.
        Elem = Int(Id_sedeGlobale * 100000)
        rsc = New ADODB.Recordset
        ' An SQL Max over no rows still returns one row, with a null Massimo, so an empty block
        ' lands in the IsNt branch rather than at EOF.
        Ssql = "Select Max(idcontatto) as Massimo  from contatti where Idcontatto between " & Elem & " and " & (Elem + 99999)
        rsc.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rsc.EOF = False Then
            If IsNt(rsc("Massimo").Value) = False Then
                ' Offset of the highest id in the block. For example, Massimo = 300042 gives i =
                ' 42. BETWEEN keeps it within 0 to 99999, so it fits in an Integer.
                i = rsc("Massimo").Value - Elem
                If IsNt(i) = False Then
                    ' An offset of 0, meaning only the block's base id is taken, is treated like
                    ' an empty block.
                    If i > 0 Then
                        Id_NuovoContatto = i
                    Else
                        Id_NuovoContatto = 0
                    End If
                Else
                    Id_NuovoContatto = 0
                End If
            Else
                Id_NuovoContatto = 0
            End If
        Else
            Id_NuovoContatto = 0
        End If
        rsc.Close()
        rsc = Nothing
        ' Base plus offset plus one: 300000 + 42 + 1 = 300043. An empty block, or one holding only
        ' 300000, gives 300001. A block whose highest id is 399999 yields 400000, the base of the
        ' next site's block.
        Id_NuovoContatto = Elem + Id_NuovoContatto + 1
    End Function

    ''' <summary>
    ''' Reads row 18 of busteTabellacontiutili, a table no other function in this module uses.
    ''' </summary>
    Function Id_ContoOneriLocali() As Double
        Id_ContoOneriLocali = 0
        Dim rs As New ADODB.Recordset
        rs.Open("Select * from busteTabellacontiutili where id = 18", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                Id_ContoOneriLocali = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Row 20 of TabellaContiUtili. Id_ContoRecupero below reads row 20 of the TransfersHq table, a
    ''' different row.
    ''' </summary>
    Function Id_ContoOneriNonRendicontabili() As Double
        Id_ContoOneriNonRendicontabili = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 20 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                Id_ContoOneriNonRendicontabili = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    Function Id_ContoRecupero() As Double
        Id_ContoRecupero = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 20 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                Id_ContoRecupero = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Row 16 through the shared C_Temp1, which is reset before the query for the same reason as
    ''' C_Temp2 in Id_ContoITemp.
    ''' </summary>
    Function F_IdContoTransitorio() As Double
        F_IdContoTransitorio = 0
        C_Temp1 = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 16 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                C_Temp1 = rs("idconto").Value
            End If
            F_IdContoTransitorio = C_Temp1
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Row 7 account.
    ''' </summary>
    Function Id_ContoRimanenze() As Double
        Id_ContoRimanenze = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 7 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                Id_ContoRimanenze = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Queries row 7 like Id_ContoRimanenze, so the two return the same id.
    ''' </summary>
    Function Id_CreditiProgettiRealizzati() As Double
        Id_CreditiProgettiRealizzati = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 7 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                Id_CreditiProgettiRealizzati = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Returns the IdGruppo column of row 7 instead of its account. Id_GruppoApertura below does
    ''' the same for row 1.
    ''' </summary>
    Function Id_GruppoRimanenze() As Double
        Id_GruppoRimanenze = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  IdGruppo From TabellaContiUtili where id = 7 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("IdGruppo").Value) = False Then
                Id_GruppoRimanenze = rs("IdGruppo").Value
            End If
        End If
        rs.Close()

    End Function
    Function Id_GruppoApertura() As Double
        Id_GruppoApertura = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  IdGruppo From TabellaContiUtili where id = 1 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("IdGruppo").Value) = False Then
                Id_GruppoApertura = rs("IdGruppo").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Reads the same row 1 account as Id_contoApertura but returns Integer. idconto is converted
    ''' on assignment, so a value outside the Integer range raises an overflow error instead of
    ''' returning.
    ''' </summary>
    Function AperturaPatrimoniale() As Integer
        Dim rs As New ADODB.Recordset
        AperturaPatrimoniale = 0
        ' sqll is a shared query string that each call using it overwrites before opening the
        ' recordset.
        sqll = " select * from Tabellacontiutili where id = 1"
        rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs("idconto").Value) Then
                AperturaPatrimoniale = rs("idconto").Value
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' The sign of importo picks the row. Positive goes to row 19, the same as Id_contoDiffCambioP;
    ''' zero or negative goes to row 18, the same as Id_contoDiffCambioA. For example, 12.50 gives
    ''' 19, while 0 and -3 give 18. importo is passed ByRef but only read.
    ''' </summary>
    Function Id_contoDifferenzaCambio(ByRef importo As Decimal) As Double
        Id_contoDifferenzaCambio = 0
        Dim rs As New ADODB.Recordset
        sqll = "SELECT  * From TabellaContiUtili "
        sqll = sqll & " where id = "
        If importo > 0 Then
            sqll = sqll & " 19 "
        Else
            sqll = sqll & " 18"
        End If
        rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                Id_contoDifferenzaCambio = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    Function Id_contoDiffCambioA() As Double
        Id_contoDiffCambioA = 0
        Dim rs As New ADODB.Recordset
        sqll = "SELECT  * From TabellaContiUtili "
        sqll = sqll & " where id = 18"
        rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                Id_contoDiffCambioA = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    Function Id_contoDiffCambioP() As Double
        Id_contoDiffCambioP = 0
        Dim rs As New ADODB.Recordset
        sqll = "SELECT  * From TabellaContiUtili "
        sqll = sqll & " where id =  19 "
        rs.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                Id_contoDiffCambioP = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Foreign exchange risk fund pair: the A variant reads row 27 and the P variant below reads
    ''' row 26.
    ''' </summary>
    Function Id_contoFdoRischiCambioA() As Double
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 27 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Id_contoFdoRischiCambioA = 0
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                Id_contoFdoRischiCambioA = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    Function Id_contoFdoRischiCambioP() As Double
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 26 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Id_contoFdoRischiCambioP = 0
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                Id_contoFdoRischiCambioP = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Matching pair for the other exchange risk accounts: A reads row 29 and P below reads row 28.
    ''' </summary>
    Function Id_contoSpravvRischiCambioA() As Double
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 29 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Id_contoSpravvRischiCambioA = 0
        If Not rs.EOF Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                Id_contoSpravvRischiCambioA = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    Function Id_contoSpravvRischiCambioP() As Double
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 28 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Id_contoSpravvRischiCambioP = 0
        If Not rs.EOF Then

            If IsNt(rs("idconto").Value) = False Then
                Id_contoSpravvRischiCambioP = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Row 1, the same row AperturaPatrimoniale and Id_GruppoApertura read.
    ''' </summary>
    Function Id_contoApertura() As Double
        Id_contoApertura = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 1 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If IsNt(rs("idconto").Value) = False Then
                Id_contoApertura = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Closing accounts: the E variant reads row 2 and Id_contoChiusuraP reads row 5. The year-end
    ''' result accounts between them use rows 3 and 4.
    ''' </summary>
    Function Id_contoChiusuraE() As Double
        Id_contoChiusuraE = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 2 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If IsNt(rs("idconto").Value) = False Then
                Id_contoChiusuraE = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    Function F_ContoAvanzoEsercizioE() As Double
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 3 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        F_ContoAvanzoEsercizioE = 0
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                F_ContoAvanzoEsercizioE = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    Function F_ContoAvanzoEsercizioP() As Double
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 4 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        F_ContoAvanzoEsercizioP = 0
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                F_ContoAvanzoEsercizioP = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function

    Function Id_contoChiusuraP() As Double
        Id_contoChiusuraP = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id =5 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If IsNt(rs("idconto").Value) = False Then
                Id_contoChiusuraP = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Row 6 account.
    ''' </summary>
    Function Id_ContoAperturaMagazzinoIniziale() As Double
        Id_ContoAperturaMagazzinoIniziale = 0
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 6 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                Id_ContoAperturaMagazzinoIniziale = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Row 8 of TabellaContiUtiliTransfersHq, next to row 9 read by Id_ContoCreditiTerzi at the
    ''' top.
    ''' </summary>
    Function Id_ContoCreditiOng() As Double
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 8 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Id_ContoCreditiOng = 0
        If rs.EOF = False Then
            rs.MoveFirst()
            If IsNt(rs("idconto").Value) = False Then
                Id_ContoCreditiOng = rs("idconto").Value
            End If
        End If
        rs.Close()

    End Function

End Module
