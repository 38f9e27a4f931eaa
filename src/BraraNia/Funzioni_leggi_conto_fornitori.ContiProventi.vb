' Looks up account and group ids from configuration tables over the ADODB connection cn, one fresh
' query per call, with nothing cached. A missing row, or a value for which IsNt holds, becomes 0
' instead of an error; the contact type falls back to 2 instead. Most functions read idconto from
' one fixed row of TabellaContiUtiliTransfersHq, chosen by a literal id. F_ProventiRegistrati
' builds on Id_ContoProventi to total a project's movements over a date range. IdContoRiLeggi and
' IdContoRiLeggi_1 build on F_IdTipoAnagrafica to map a contact to its type's account or group.
' F_ContoCompensazioni can also write back to the table.
Partial Module Funzioni_leggi_conto_fornitori


    ''' <summary>
    ''' Returns the Idtipoanagrafica of a contact, falling back to 2 when IsNt holds for the id or
    ''' the lookup fails. The id is converted to Integer before the error handler is set, so a
    ''' non-numeric or out-of-range id raises to the caller rather than returning 2. A fractional id
    ''' is rounded to even, e.g. 12.5 becomes 12.
    ''' </summary>
    Public Function F_IdTipoAnagrafica(ByRef idContatto) As Double
        Dim RL As ADODB.Recordset

        F_IdTipoAnagrafica = 2 ' tipo anagrafica non specificata'
        If IsNt(idContatto) Then
            Exit Function
        End If
        'la lettura dell'idtipoanagrafica' dal contatto
        Dim IdContattoNum As Integer
        IdContattoNum = idContatto

        RL = New ADODB.Recordset
        ' From here any error resumes at the next line. For a missing contact RL is at EOF,
        ' reading the field raises, and the result stays 2; a null Idtipoanagrafica fails the
        ' Double assignment the same way. If Open itself fails, Close raises too and resumes into
        ' Exit Function, so the caller still gets 2.
        On Error GoTo errL1
        RL.Open("select Idtipoanagrafica from contatti where idcontatto = " & IdContattoNum, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockUnspecified)
        F_IdTipoAnagrafica = RL.Fields("Idtipoanagrafica").Value

        RL.Close()
        Exit Function
errL1:
        Resume Next
    End Function

    ''' <summary>
    ''' True when at least one tipoanagrafica row has IDConto equal to the given account, otherwise
    ''' False. When IsNt holds for the argument it returns False without querying. CDbl raises for a
    ''' non-numeric value.
    ''' </summary>
    Public Function F_Anagrafica(ByRef idconto) As Boolean

        Dim RS As ADODB.Recordset
        Dim risultato As Boolean
        RS = New ADODB.Recordset
        risultato = False
        If IsNt(idconto) Then
            Exit Function
        End If

        Ssql = "SELECT *  "
        Ssql = Ssql & " From tipoanagrafica  "
        Ssql = Ssql & " where "
        Ssql = Ssql & " tipoanagrafica.IDConto= " & CDbl(idconto)
        RS.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' Only existence matters: EOF after the filtered SELECT means no type uses this account.
        If RS.EOF Then
        Else
            risultato = True
        End If

        RS.Close()

        F_Anagrafica = risultato

    End Function


    ''' <summary>
    ''' Maps a contact to the account of its anagraphic type. F_IdTipoAnagrafica gives the type, and
    ''' that type's idconto is returned, or 0 when the type row is missing or its idconto fails
    ''' IsNt. Example: a contact whose id fails IsNt resolves to type 2, so the result is the
    ''' idconto of type 2.
    ''' </summary>
    Public Function IdContoRiLeggi(ByRef idContatto) As Double
        Dim RL As ADODB.Recordset
        RL = New ADODB.Recordset
        Ssql = "Select * from TipoAnagrafica where IdTipoAnagrafica = " & F_IdTipoAnagrafica(idContatto)

        RL.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' AndAlso keeps the field from being read on EOF, where reading it would raise.
        If Not RL.EOF AndAlso Not IsNt(RL.Fields("idconto").Value) Then
            IdContoRiLeggi = RL.Fields("idconto").Value
        Else
            IdContoRiLeggi = 0
        End If

        RL.Close()


    End Function

    ''' <summary>
    ''' Same type lookup as IdContoRiLeggi but returns the type's IdGruppo. ris starts at 0, so a
    ''' missing type row gives 0.
    ''' </summary>
    Public Function IdContoRiLeggi_1(ByRef idContatto) As Double
        Dim RL As ADODB.Recordset
        Dim ris As Double
        RL = New ADODB.Recordset
        Ssql = "Select * from TipoAnagrafica where IdTipoAnagrafica = " & F_IdTipoAnagrafica(idContatto)

        RL.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not RL.EOF Then
            ris = RL.Fields("IdGruppo").Value
        End If
errLabel:
        RL.Close()
        IdContoRiLeggi_1 = ris
        Exit Function
        MsgBox(Err.Description)
        Resume errLabel
    End Function
    ''' <summary>
    ''' Reads idconto of row 27 of TabellaContiUtiliTransfersHq, giving 0 when the row is missing or
    ''' IsNt holds for the value. Most readers below repeat this pattern with a different row id.
    ''' </summary>
    Public Function F_AnticipiEspatriati() As Double
        Dim rs As ADODB.Recordset
        F_AnticipiEspatriati = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 27 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                F_AnticipiEspatriati = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Row 14, same fallback to 0.
    ''' </summary>
    Public Function F_AnticipiItalia() As Double
        Dim rs As ADODB.Recordset
        F_AnticipiItalia = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 14 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                F_AnticipiItalia = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Row 2. F_ContoTransfersPrec reads the same row, so the two give the same account.
    ''' </summary>
    Public Function F_ContoTransfers() As Double
        Dim rs As ADODB.Recordset
        F_ContoTransfers = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 2 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                F_ContoTransfers = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Row 36, read under an error handler. Any failure in opening or reading ends the function
    ''' with the value it held, which is 0 unless the assignment already ran.
    ''' </summary>
    Public Function F_ContoTransfersPartner() As Double
        Dim rs As ADODB.Recordset
        F_ContoTransfersPartner = 0
        On Error GoTo errLabel

        rs = New ADODB.Recordset
        Ssql = "SELECT  * From TabellaContiUtiliTransfersHq where id = 36 "

        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                F_ContoTransfersPartner = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()
        Exit Function
errLabel:
        Exit Function
    End Function

    ''' <summary>
    ''' Returns idconto of row 11. When IsNt holds for that value, it first fills the value in from
    ''' row 7 of the same table and saves it, so later calls see the copied account.
    ''' Id_ContoContributiPrivatiVincolati, which reads row 11 too, sees it as well. Example: row 11
    ''' empty and row 7 holding 40 writes 40 into row 11 and returns 40. If row 7 is missing, row 11
    ''' is left as it was and 0 is returned.
    ''' </summary>
    Public Function F_ContoCompensazioni() As Double
        Dim rs As ADODB.Recordset
        F_ContoCompensazioni = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 11 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
                If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                    rs.Update()
                    F_ContoCompensazioni = rs.Fields("idconto").Value
                Else
                    Dim rsUsaContoRap As ADODB.Recordset
                    rsUsaContoRap = New ADODB.Recordset

                    rsUsaContoRap.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 7 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    If Not rsUsaContoRap.EOF Then
                        ' Writing through rs relies on the updatable keyset cursor with
                        ' pessimistic locking opened above; Update stores the copy in row 11 at
                        ' once.
                        rs.Fields("idconto").Value = rsUsaContoRap.Fields("idconto").Value
                        rs.Update()
                        If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then F_ContoCompensazioni = rs.Fields("idconto").Value
                    End If
                    rsUsaContoRap.Close()
                End If
            ' Reads row 11 again after any copy, so the result is the value set in the branches,
            ' or 0 when IsNt still holds for it.
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                F_ContoCompensazioni = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Reads Tabellacontiutili, not the transfers table, so id 7 here is a different row from the
    ''' one F_ContoCompensazioni copies from.
    ''' </summary>
    Public Function F_ContoCreditiProgettiRealizzati() As Double
        Dim rs As ADODB.Recordset
        F_ContoCreditiProgettiRealizzati = 0
        rs = New ADODB.Recordset

        rs.Open("select idconto from Tabellacontiutili where id =7", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then

            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                F_ContoCreditiProgettiRealizzati = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Row 1, same fallback to 0.
    ''' </summary>
    Public Function F_ContoTransfersInvii() As Double
        Dim rs As ADODB.Recordset
        F_ContoTransfersInvii = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 1 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                F_ContoTransfersInvii = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Row 22. Id_GruppoAnticipazioni reads IdGruppo from this same row.
    ''' </summary>
    Public Function Id_ContoAnticipazioni() As Double
        Dim rs As ADODB.Recordset
        Id_ContoAnticipazioni = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 22 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                Id_ContoAnticipazioni = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Selects only IdGruppo of row 22, the group rather than the account; 0 on a missing row or
    ''' IsNt value.
    ''' </summary>
    Public Function Id_GruppoAnticipazioni() As Double
        Dim rs As ADODB.Recordset
        Id_GruppoAnticipazioni = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  IdGruppo From TabellaContiUtiliTransfersHq where id = 22 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("IdGruppo").Value) Then
                Id_GruppoAnticipazioni = rs.Fields("IdGruppo").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Same query as F_ContoTransfers (row 2), so both give the same account.
    ''' </summary>
    Public Function F_ContoTransfersPrec() As Double
        Dim rs As ADODB.Recordset
        F_ContoTransfersPrec = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 2 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                F_ContoTransfersPrec = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Row 4, same fallback to 0.
    ''' </summary>
    Public Function Id_ContoProventiDonor() As Double
        Dim rs As ADODB.Recordset
        Id_ContoProventiDonor = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 4 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                Id_ContoProventiDonor = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Row 13, same fallback to 0.
    ''' </summary>
    Public Function Id_ContoProventiTerzi() As Double
        Dim rs As ADODB.Recordset
        Id_ContoProventiTerzi = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 13 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                Id_ContoProventiTerzi = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Row 15, same fallback to 0.
    ''' </summary>
    Public Function Id_ContoProventiOngValorizzati() As Double
        Dim rs As ADODB.Recordset
        Id_ContoProventiOngValorizzati = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 15 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                Id_ContoProventiOngValorizzati = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Row 18. F_ProventiRegistrati uses this account to filter movements.
    ''' </summary>
    Public Function Id_ContoProventi() As Double
        Dim rs As ADODB.Recordset
        Id_ContoProventi = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 18 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                Id_ContoProventi = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Net income booked for a project in a date range: the sum of EuroDepositi minus EuroPrelievi
    ''' in partitadoppia, over that project's rows on the account from Id_ContoProventi. Returns 0
    ''' when IsNt holds for any argument, when either date is not a valid date, or when nothing
    ''' matches. Example: rows with deposit 100 and withdrawal 30 give (100 - 0) + (0 - 30) = 70.
    ''' </summary>
    Public Function F_ProventiRegistrati(ByRef C_Progetto, ByRef DataInizio, ByRef DataFine) As Double
        Dim SS As String
        Dim rs As ADODB.Recordset
        F_ProventiRegistrati = 0

        If IsNothing.IsNt(C_Progetto) Then
            Exit Function
        End If
        If IsNothing.IsNt(DataInizio) Then Exit Function
        If IsNothing.IsNt(DataFine) Then Exit Function

        ' IsDate also accepts text that parses as a date; anything else returns 0 before any query
        ' runs.
        If Not IsDate(DataInizio) Then Exit Function
        If Not IsDate(DataFine) Then Exit Function

        rs = New ADODB.Recordset
        SS = "SELECT  SUM(M.EuroDepositi  - M.EuroPrelievi) AS Proventi"
        SS = SS & "   from partitadoppia M "
        SS = SS & "   where "
        SS = SS & "   M.idprogettorendiconto =  " & CDbl(C_Progetto)
        SS = SS & "   and "
        SS = SS & "  ("
        ' BETWEEN includes both ends, so movements dated exactly on DataInizio or DataFine are
        ' counted. StringaData supplies each date as it appears in the SQL.
        SS = SS & "   M.DataTransazione between "
        SS = SS & StringaData(DataInizio)
        SS = SS & " and "
        SS = SS & StringaData(DataFine)
        SS = SS & ")"

        SS = SS & "   and   "
        ' Id_ContoProventi runs its own query while the string is built. If row 18 yields 0, the
        ' filter becomes idconto = 0.
        SS = SS & "   (M.idconto = " & Id_ContoProventi() & " )"


        rs.Open(SS, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' SUM always returns one row, so EOF is not the empty case. With no matching movements the
        ' sum is NULL and the 0 set at the start stays.
        If Not rs.EOF Then
            If Not IsNothing.IsNt(rs.Fields("Proventi").Value) Then
                F_ProventiRegistrati = rs.Fields("Proventi").Value
            End If
        End If

        rs.Close()


    End Function

    ''' <summary>
    ''' Row 12, same fallback to 0.
    ''' </summary>
    Public Function Id_ContoProventiOng() As Double
        Dim rs As ADODB.Recordset
        Id_ContoProventiOng = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 12 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                Id_ContoProventiOng = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Row 17, same fallback to 0.
    ''' </summary>
    Public Function Id_ContoProventiCParte() As Double
        Dim rs As ADODB.Recordset
        Id_ContoProventiCParte = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 17 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                Id_ContoProventiCParte = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Row 11, the row F_ContoCompensazioni may fill in. This reader never writes, so it returns 0
    ''' while IsNt holds for that value.
    ''' </summary>
    Public Function Id_ContoContributiPrivatiVincolati() As Double
        Dim rs As ADODB.Recordset
        Id_ContoContributiPrivatiVincolati = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 11 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                Id_ContoContributiPrivatiVincolati = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Project of an account from the conti table, 0 when the account row is missing or IsNt holds
    ''' for its idprogetto. CDbl raises for a non-numeric argument.
    ''' </summary>
    Public Function Id_Progetto_conto(ByRef C_Conto) As Double
        Dim rs As ADODB.Recordset
        Id_Progetto_conto = 0
        rs = New ADODB.Recordset
        rs.Open("SELECT  idprogetto From conti where idconto = " & CDbl(C_Conto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idprogetto").Value) Then
                Id_Progetto_conto = rs.Fields("idprogetto").Value
            End If
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Row 3, same fallback to 0.
    ''' </summary>
    Public Function Id_ContoCreditiDonor() As Double
        Dim rs As ADODB.Recordset
        Id_ContoCreditiDonor = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 3 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                Id_ContoCreditiDonor = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Row 23. This and the following readers skip MoveFirst and read the row Open positions on,
    ''' which is the first.
    ''' </summary>
    Public Function Id_PatrApportoDonor() As Double
        Dim rs As ADODB.Recordset
        Id_PatrApportoDonor = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 23 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                Id_PatrApportoDonor = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Row 16, same fallback to 0.
    ''' </summary>
    Public Function Id_PatrApportoCParte() As Double
        Dim rs As ADODB.Recordset
        Id_PatrApportoCParte = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 16 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                Id_PatrApportoCParte = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Row 24, same fallback to 0.
    ''' </summary>
    Public Function Id_PatrApportoONG() As Double
        Dim rs As ADODB.Recordset
        Id_PatrApportoONG = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 24 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                Id_PatrApportoONG = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Row 25, same fallback to 0.
    ''' </summary>
    Public Function Id_PatrApportoTerzi() As Double
        Dim rs As ADODB.Recordset
        Id_PatrApportoTerzi = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 25 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                Id_PatrApportoTerzi = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Row 26, same fallback to 0.
    ''' </summary>
    Public Function Id_PatrApportoPrivati() As Double
        Dim rs As ADODB.Recordset
        Id_PatrApportoPrivati = 0
        rs = New ADODB.Recordset

        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 26 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNothing.IsNt(rs.Fields("idconto").Value) Then
                Id_PatrApportoPrivati = rs.Fields("idconto").Value
            End If
        End If
        rs.Close()

    End Function


End Module
