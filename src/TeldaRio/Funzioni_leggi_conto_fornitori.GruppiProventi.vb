' Resolves account-group identifiers (IdGruppo) and a few related values through the shared
' connection cn. Most functions read one fixed row of TabellaContiUtiliTransfersHq, chosen by a
' literal id, and return its IdGruppo column, or 0 when the row is missing or the column is empty.
' Other functions check whether a group is used by any tipoanagrafica row, map a contact to its
' group through F_IdTipoAnagrafica, and map a group to its project. F_ProventiRegistrati totals a
' project's revenue in a date range and builds its filter from Id_GruppoProventi, so a second
' query runs while the first is being built. F_AvereIntroitiDonor falls back to Id_GruppoITemp,
' and F_GruppoCompensazioni can write to the table by filling row 11 from row 7.
Imports ADODB
Partial Module Funzioni_leggi_conto_fornitori
    
    ''' <summary>
    ''' Returns True when at least one tipoanagrafica row carries the given IdGruppo, and False
    ''' otherwise; when IsNt reports true for the argument it returns False without querying.
    ''' </summary>
    Function F_Anagrafica(ByRef IdGruppo) As Boolean
        
        Dim Rs As New ADODB.Recordset
        F_Anagrafica = False
        If IsNt(IdGruppo) = True Then Exit Function
        
        Ssql = "SELECT *  "
        Ssql = Ssql & " From tipoanagrafica  "
        Ssql = Ssql & " where "
        ' Val turns the argument into a number before it goes into the SQL text, so "12" and 12
        ' both give "= 12", while text with no leading digits becomes 0 and matches only rows
        ' whose group is 0.
        Ssql = Ssql & " tipoanagrafica.IdGruppo= " & Val(IdGruppo)
        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' An empty result skips the assignment and keeps the False set at the start; both paths
        ' reach the label, so the recordset is closed either way.
        If Rs.EOF = True Then GoTo prosegui
        
        F_Anagrafica = True
prosegui:
        Rs.Close()
        
    End Function
    ''' <summary>
    ''' Finds a contact's group in two steps: F_IdTipoAnagrafica gives the IdTipoAnagrafica for the
    ''' contact, and that TipoAnagrafica row supplies IdGruppo; the result is 0 when no row matches
    ''' or its IdGruppo is empty.
    ''' </summary>
    Function IdGruppoRiLeggi(ByRef idContatto) As Double
        
        Dim Rs As New ADODB.Recordset
        
        Ssql = "Select * from TipoAnagrafica where IdTipoAnagrafica = " & F_IdTipoAnagrafica(idContatto)
        
        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' AndAlso short-circuits, so the field is read only when a row exists, because reading a
        ' field at EOF raises an error.
        If Rs.EOF = False AndAlso IsNt(Rs.Fields("IdGruppo").Value) = False Then
            
            'Identificatore numerico del gruppo della nota
            IdGruppoRiLeggi = Rs.Fields("IdGruppo").Value
        Else
            IdGruppoRiLeggi = 0
        End If
        
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Same two-step lookup as IdGruppoRiLeggi, with the value held in passo and returned after the
    ''' label; with no matching row passo keeps its default of 0.
    ''' </summary>
    Function IdGruppoRiLeggi_1(ByRef idContatto) As Double
        Dim Rs As New ADODB.Recordset, passo As Double
        ' Trapped errors jump to errLeggi, the same exit used on normal completion.
        On Error GoTo errLeggi
        
        Ssql = "Select * from TipoAnagrafica where IdTipoAnagrafica = " & F_IdTipoAnagrafica(idContatto)
        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            passo = Rs.Fields("IdGruppo").Value
        Else
            
        End If
' Normal completion and trapped errors both arrive here, so they share the close and the return of
' passo.
errLeggi:
        Rs.Close()
        IdGruppoRiLeggi_1 = passo
        Exit Function
Errore:
        MsgBox(Err.Description)
        
        Resume errLeggi
    End Function
    
    ''' <summary>
    ''' Reads row 27 and returns its IdGruppo, or 0 when the row is absent or IsNt reports the field
    ''' empty; most of the functions below follow the same pattern and differ only in the row id.
    ''' </summary>
    Function F_AnticipiEspatriati() As Double
        
        Dim Rs As New ADODB.Recordset
        F_AnticipiEspatriati = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 27 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            ' MoveFirst makes the first returned row the one that is read if the id filter matches
            ' more than one row.
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then F_AnticipiEspatriati = Rs.Fields("IdGruppo").Value
            
        End If
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Same pattern, reading row 14.
    ''' </summary>
    Function F_AnticipiItalia() As Double
        
        Dim Rs As New ADODB.Recordset
        F_AnticipiItalia = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 14 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then F_AnticipiItalia = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Reads row 2; F_GruppoTransfersPrec runs the identical query, so both give the same group.
    ''' </summary>
    Function F_GruppoTransfers() As Double
        
        Dim Rs As New ADODB.Recordset
        F_GruppoTransfers = 0
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 2 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then F_GruppoTransfers = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Row 36 lookup under an error trap: a failure jumps to Errore and exits with the 0 set above,
    ''' while success falls through errLeggi, closing the recordset, and then into Errore's exit.
    ''' </summary>
    Function F_GruppoTransfersPartner() As Double
        
        Dim Rs As New ADODB.Recordset
        F_GruppoTransfersPartner = 0
        
        On Error GoTo Errore
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 36 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then F_GruppoTransfersPartner = Rs.Fields("IdGruppo").Value
        End If
errLeggi:
        Rs.Close()
        
Errore:
        Exit Function
    End Function
    ''' <summary>
    ''' Returns the IdGruppo of row 11; when that field is empty, it first copies the IdGruppo of
    ''' row 7 into row 11 and saves it, so later reads of row 11 find it filled, including reads by
    ''' Id_GruppoContributiPrivatiVincolati.
    ''' </summary>
    Function F_GruppoCompensazioni() As Double
        
        Dim Rs As New ADODB.Recordset, RsTemp As ADODB.Recordset
        F_GruppoCompensazioni = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 11 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If Rs.EOF = False Then
                If IsNt(Rs.Fields("IdGruppo").Value) = False Then
                    Rs.Update()
                    F_GruppoCompensazioni = Rs.Fields("IdGruppo").Value
                Else
                    RsTemp = New ADODB.Recordset
                    RsTemp.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 7 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                    If RsTemp.EOF = False Then
                        ' The keyset cursor with pessimistic locking is what lets this row be
                        ' edited and saved with Update. Example: row 11 has no group and row 7
                        ' holds 40; row 11 then stores 40 and the function returns 40. If row 7 is
                        ' missing, row 11 stays empty and the result stays 0.
                        Rs.Fields("IdGruppo").Value = RsTemp.Fields("IdGruppo").Value
                        Rs.Update()
                        If IsNt(Rs.Fields("IdGruppo").Value) = False Then F_GruppoCompensazioni = Rs.Fields("IdGruppo").Value
                    End If
                    RsTemp.Close()
                End If
            
            End If
            ' The field is read again after either branch, so the result matches what row 11 holds
            ' after any copy.
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then F_GruppoCompensazioni = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
    End Function
    ''' <summary>
    ''' Unlike its neighbours, this reads row 7 of tabellacontiutili rather than
    ''' TabellaContiUtiliTransfersHq; the result is 0 when the row or its IdGruppo is missing.
    ''' </summary>
    Function F_GruppoCreditiProgettiRealizzati() As Double
        
        Dim Rs As New ADODB.Recordset
        F_GruppoCreditiProgettiRealizzati = 0
        
        Rs.Open("select IdGruppo from tabellacontiutili where id =7", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Rs.EOF = False Then
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then F_GruppoCreditiProgettiRealizzati = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
    End Function
    
    ''' <summary>
    ''' Same pattern, reading row 1.
    ''' </summary>
    Function F_GruppoTransfersInvii() As Double
        
        Dim Rs As New ADODB.Recordset
        F_GruppoTransfersInvii = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 1 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then F_GruppoTransfersInvii = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
    End Function
    
    ''' <summary>
    ''' Same pattern on row 22, selecting only the IdGruppo column.
    ''' </summary>
    Function Id_GruppoAnticipazioni() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_GruppoAnticipazioni = 0
        
        Rs.Open("SELECT  IdGruppo From TabellaContiUtiliTransfersHq where id = 22 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_GruppoAnticipazioni = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Identical query to F_GruppoTransfers on row 2.
    ''' </summary>
    Function F_GruppoTransfersPrec() As Double
        
        Dim Rs As New ADODB.Recordset
        F_GruppoTransfersPrec = 0
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 2 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then F_GruppoTransfersPrec = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
    End Function
    
    ''' <summary>
    ''' Same pattern, reading row 4.
    ''' </summary>
    Function Id_GruppoProventiDonor() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_GruppoProventiDonor = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 4 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_GruppoProventiDonor = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Same pattern, reading row 13.
    ''' </summary>
    Function Id_GruppoProventiTerzi() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_GruppoProventiTerzi = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 13 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_GruppoProventiTerzi = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
    End Function
    
    ''' <summary>
    ''' Same pattern, reading row 15.
    ''' </summary>
    Function Id_GruppoProventiOngValorizzati() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_GruppoProventiOngValorizzati = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 15 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_GruppoProventiOngValorizzati = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Reads row 18; F_ProventiRegistrati uses this value to decide which movements count as
    ''' revenue.
    ''' </summary>
    Function Id_GruppoProventi() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_GruppoProventi = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 18 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_GruppoProventi = Rs.Fields("IdGruppo").Value
        End If
        
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Sums EuroDepositi minus EuroPrelievi over the partitadoppia movements of one project whose
    ''' DataTransazione lies in the range and whose IdGruppo equals Id_GruppoProventi(). It returns
    ''' 0 when IsNt reports the project empty, when either date is empty or not a date, or when
    ''' nothing matches.
    ''' </summary>
    Function F_ProventiRegistrati(ByRef C_Progetto, ByRef DataInizio, ByRef DataFine) As Double
        
        Dim Rs As ADODB.Recordset, Ssql As String
        F_ProventiRegistrati = 0
        If IsNt(C_Progetto) = True Then Exit Function
        ' Bad dates jump to erroreDate, past the creation of the recordset, so nothing is opened
        ' or closed on that path.
        If IsNt(DataInizio) = True Then GoTo erroreDate
        If IsNt(DataFine) = True Then GoTo erroreDate
        If IsDate(DataInizio) = False Then GoTo erroreDate
        If IsDate(DataFine) = False Then GoTo erroreDate
        '-------------------------------------------------------
        Rs = New ADODB.Recordset
        
        Ssql = "SELECT  SUM(M.EuroDepositi  - M.EuroPrelievi) AS Proventi"
        Ssql = Ssql & "   from partitadoppia M "
        Ssql = Ssql & "   where "
        Ssql = Ssql & "   M.IdProgetto =  " & Val(C_Progetto)
        Ssql = Ssql & "   and "
        Ssql = Ssql & "  ("
        ' BETWEEN includes both ends of the range, and StringaData supplies the SQL text for each
        ' date.
        Ssql = Ssql & "   M.DataTransazione between "
        Ssql = Ssql & StringaData(DataInizio)
        Ssql = Ssql & " and "
        Ssql = Ssql & StringaData(DataFine)
        Ssql = Ssql & ")"
        Ssql = Ssql & "   and   "
        ' The group is fetched by a separate query while this one is being built; if row 18 has no
        ' group, the filter becomes IdGruppo = 0.
        Ssql = Ssql & "   (M.IdGruppo = " & Id_GruppoProventi() & " )"
        Rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            ' SUM over no rows yields NULL, so an empty match keeps the result at 0. Example: rows
            ' with deposits of 500 and 200 and a row with a withdrawal of 150, all in range, give
            ' 500 + 200 - 150 = 550.
            If IsNt(Rs.Fields("Proventi").Value) = False Then
                F_ProventiRegistrati = Rs.Fields("Proventi").Value
            End If
        End If
        Rs.Close()
erroreDate:
    End Function
    
    ''' <summary>
    ''' Same pattern, reading row 12.
    ''' </summary>
    Function Id_GruppoProventiOng() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_GruppoProventiOng = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 12 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_GruppoProventiOng = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Same pattern, reading row 17.
    ''' </summary>
    Function Id_GruppoProventiCParte() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_GruppoProventiCParte = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 17 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_GruppoProventiCParte = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
    End Function
    
    ''' <summary>
    ''' Reads row 11, the same row that F_GruppoCompensazioni may fill from row 7; this function
    ''' only reads it and copies nothing when it is empty.
    ''' </summary>
    Function Id_GruppoContributiPrivatiVincolati() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_GruppoContributiPrivatiVincolati = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 11 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_GruppoContributiPrivatiVincolati = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
    End Function
    
    ''' <summary>
    ''' Returns the idprogetto of the first conti row whose IdGruppo equals Val(C_Conto), so the
    ''' argument is a group id; the result is 0 when there is no such row or the field is empty.
    ''' </summary>
    Function Id_Progetto_conto(ByRef C_Conto) As Double
        
        Dim Rs As New ADODB.Recordset
        Id_Progetto_conto = 0
        
        Rs.Open("SELECT  idprogetto From conti where IdGruppo = " & Val(C_Conto), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("idprogetto").Value) = False Then
                Id_Progetto_conto = Rs.Fields("idprogetto").Value
            End If
        End If
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Same pattern, reading row 3.
    ''' </summary>
    Function Id_GruppoCreditiDonor() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_GruppoCreditiDonor = 0
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 3 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_GruppoCreditiDonor = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Reads row 23 without MoveFirst, using the row the cursor opens on.
    ''' </summary>
    Function Id_PatrApportoDonor() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_PatrApportoDonor = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 23 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_PatrApportoDonor = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Same as above for row 16.
    ''' </summary>
    Function Id_PatrApportoCParte() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_PatrApportoCParte = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 16 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_PatrApportoCParte = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
        
    End Function

    
    ''' <summary>
    ''' Same as above for row 24.
    ''' </summary>
    Function Id_PatrApportoONG() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_PatrApportoONG = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 24 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_PatrApportoONG = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
        
    End Function
    ''' <summary>
    ''' Same as above for row 25.
    ''' </summary>
    Function Id_PatrApportoTerzi() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_PatrApportoTerzi = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 25 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_PatrApportoTerzi = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Same as above for row 26.
    ''' </summary>
    Function Id_PatrApportoPrivati() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_PatrApportoPrivati = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 26 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_PatrApportoPrivati = Rs.Fields("IdGruppo").Value
        End If
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Same pattern, reading row 9.
    ''' </summary>
    Function Id_GruppoCreditiTerzi() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_GruppoCreditiTerzi = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 9 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then Id_GruppoCreditiTerzi = Rs.Fields("IdGruppo").Value
        End If
        
        Rs.Close()
        
    End Function
    
    ''' <summary>
    ''' Row 21 lookup that also stores its value in the shared C_Temp2. C_Temp2 is reset to 0 first,
    ''' so after a call it equals the returned value, which is 0 when the row or field is missing.
    ''' </summary>
    Function Id_GruppoITemp() As Double
        
        Dim Rs As New ADODB.Recordset
        Id_GruppoITemp = 0
        
        C_Temp2 = 0
        
        Rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 21 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        
        If Rs.EOF = False Then
            Rs.MoveFirst()
            If IsNt(Rs.Fields("IdGruppo").Value) = False Then C_Temp2 = Rs.Fields("IdGruppo").Value  '--------------------------------proventi
            
            Id_GruppoITemp = C_Temp2
        End If
        Rs.Close()
        
    End Function
    
    Function F_AvereIntroitiDonor() As Double
        Dim DonazioneTemp As Double
        DonazioneTemp = F_AvereIDonorTemp()
        ' Uses the value from F_AvereIDonorTemp when IsNt says it is present; otherwise it falls
        ' back to the row-21 group from Id_GruppoITemp, which also updates C_Temp2.
        If IsNt(DonazioneTemp) = False Then F_AvereIntroitiDonor = DonazioneTemp : Exit Function
        
        DonazioneTemp = Id_GruppoITemp()
        F_AvereIntroitiDonor = DonazioneTemp
    End Function
    
End Module
