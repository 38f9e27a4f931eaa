''' <summary>
''' Looks up currency data through ADODB recordsets: the main currency and its Ie flag from row 1 of
''' Valutamain, currency descriptions by id, state or transaction, and a project's branch. Each
''' lookup falls back to a fixed default (1001, "Euro", 1, 0, an empty string or True) when no row
''' is found. Carica_DateIE builds one cambi row per month for each currency of a project, taking
''' the rates from CambiUIC. Lookups that read over cn_temp call ApriTabT first and close cn_temp
''' before returning, while those on cn leave it open. ApriPerId binds the single ? parameter used
''' by the parameterised queries.
''' </summary>
Module ValutaIdeale
    ''' <summary>
    ''' Query text shared by several functions; each one rewrites it completely before opening a
    ''' recordset, so its value never carries over between calls.
    ''' </summary>
    Private Ssql As String
    ''' <summary>
    ''' Opens rs on conn with a keyset cursor and the given lock type, running testo with its one ?
    ''' placeholder bound positionally as a Double from valore; CDbl throws when valore is not
    ''' numeric.
    ''' </summary>
    Private Sub ApriPerId(ByVal rs As ADODB.Recordset, ByVal testo As String, ByVal conn As ADODB.Connection, ByVal valore As Object, ByVal blocco As ADODB.LockTypeEnum)
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = testo
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , CDbl(valore)))
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenKeyset, blocco)
    End Sub
    ''' <summary>
    ''' Returns IdValutaMain from the Valutamain row with id 1, or 1001 when that row does not
    ''' exist.
    ''' </summary>
    Public Function F_ValutaMain() As Double
        Dim rRs As ADODB.Recordset
        F_ValutaMain = 1001
        Ssql = "select * from Valutamain"
        Ssql = Ssql & " where"
        Ssql = Ssql & " id=1"
        rRs = New ADODB.Recordset
        With rRs
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_ValutaMain = .Fields("IdValutaMain").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the highest valute id for idsede 1, read over cn_temp, or 1001 when no row comes
    ''' back.
    ''' </summary>
    Public Function F_MaxIdValuta() As Double
        Dim rRs As ADODB.Recordset
        F_MaxIdValuta = 1001
        rRs = New ADODB.Recordset
        Call ApriTabT()
        With rRs
            .Open("select max(id) as id from valute where idsede = 1", cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_MaxIdValuta = .Fields("id").Value
            End If
            .Close()
        End With
        ' cn_temp is closed here, so any later use of it needs ApriTabT again.
        cn_temp.Close()
    End Function
    ''' <summary>
    ''' True unless row 1 of Valutamain exists with Ie equal to 0; a missing row keeps the default
    ''' True.
    ''' </summary>
    Public Function F_ValutaMainIE() As Boolean
        Dim rRs As ADODB.Recordset
        F_ValutaMainIE = True
        Ssql = "select * from Valutamain"
        Ssql = Ssql & " where"
        Ssql = Ssql & " id=1"
        rRs = New ADODB.Recordset
        With rRs
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' AndAlso keeps Ie from being read when the recordset is empty.
            If .EOF = False AndAlso .Fields("Ie").Value = 0 Then
                F_ValutaMainIE = False
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Finds the current transaction's currency in two steps: IdValuta from the partitadoppia row
    ''' matching the globals N_transizione and Sede_Passaggio over cn_temp, then that id's
    ''' descrizione in valute over cn. Returns an empty string when either global fails IsNt or no
    ''' row matches.
    ''' </summary>
    Public Function F_IsoValuta() As String
        Dim rRs As ADODB.Recordset
        Dim IdValuta As Double
        F_IsoValuta = ""
        If IsNt(N_transizione) Or IsNt(Sede_Passaggio) Then Exit Function
        rRs = New ADODB.Recordset
        Call ApriTabT()
        With rRs
            .Open("select * from partitadoppia where numerotransazione = " & N_transizione & " and idsede = " & Sede_Passaggio, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                IdValuta = .Fields("IdValuta").Value
            End If
            .Close()
            If Not IsNt(IdValuta) Then
                .Open("select * from valute where id = " & IdValuta, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If .EOF = False Then
                    F_IsoValuta = .Fields("descrizione").Value
                End If
            End If
            .Close()
        End With
        cn_temp.Close()
    End Function
    ''' <summary>
    ''' Returns the trimmed descrizione of valute row id, or "Euro" when id fails IsNt or no row
    ''' matches.
    ''' </summary>
    Public Function F_ValutaIso(ByRef id As Object) As String
        Dim rRs As ADODB.Recordset
        F_ValutaIso = "Euro"
        If IsNt(id) Then Exit Function
        rRs = New ADODB.Recordset
        ' From here any error shows Err.Description in a message box, and Resume Next carries on
        ' with the following statement, so the function returns whatever value it holds at that
        ' point.
        On Error GoTo errHandler
        Call ApriPerId(rRs, "select * from valute where id = ?", cn, id, ADODB.LockTypeEnum.adLockReadOnly)
        If rRs.EOF = False Then
            F_ValutaIso = Trim(rRs.Fields("descrizione").Value)
        End If
        rRs.Close()
        Exit Function
errHandler:
        MsgBox(Err.Description)
        Resume Next
    End Function
    ''' <summary>
    ''' True when tipoanagrafica has at least one row whose idconto equals C_Conto, read over
    ''' cn_temp; False when C_Conto fails IsNt or nothing matches.
    ''' </summary>
    Public Function F_UsaContatto(ByRef C_Conto As Object) As Boolean
        Dim rRs As ADODB.Recordset
        rRs = New ADODB.Recordset
        F_UsaContatto = False
        If IsNt(C_Conto) Then Exit Function
        Call ApriTabT()
        With rRs
            Call ApriPerId(rRs, "select * from tipoanagrafica where idconto=?", cn_temp, C_Conto, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_UsaContatto = True
            End If
            .Close()
        End With
        cn_temp.Close()
    End Function
    ''' <summary>
    ''' Fixed at True, so Carica_DateIE always reads rates from CambiUIC and never from
    ''' CambiInfoEuro.
    ''' </summary>
    Public Function F_UsaUic() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' For project C_Progetto, lists each currency of the project's branch in valuteloco except
    ''' local and euro, then writes one cambi row per calendar month from the project's start to its
    ''' extension date. Rows are deleted and written under the global Id_Progetto, while the project
    ''' query is bound to C_Progetto.
    ''' </summary>
    Public Sub Carica_DateIE(Optional ByRef C_Progetto As Double = 0)
        ' Called at the start and the end, around the use of the shared recordsets rrcd2, rrcd10,
        ' rrcd11 and rrcd20.
        Call Close_rrcd()
        sql = sql & vbCrLf & " where id = " & C_Progetto
        TblInput = "select "
        TblInput = TblInput & " valute.id as idValuta, "
        TblInput = TblInput & " valute.descrizione, "
        TblInput = TblInput & " progetti.IdDateStart as DataInizio, progetti.IdDateProroga as DataFine, progetti.IdSede "
        TblInput = TblInput & " from valute"
        TblInput = TblInput & " inner join valuteloco on valuteloco.id = valute.id inner join progetti on progetti.IdSede = valuteloco.IdSede "
        ' ApriPerId binds the ? to C_Progetto. The Not Like patterns have no wildcards, so they
        ' exclude whole descriptions; the three euro spellings cover case-sensitive collations.
        TblInput = TblInput & " Where progetti.id = ? and "
        TblInput = TblInput & " ((  "
        TblInput = TblInput & " (valuteloco.Descrizione) Not Like 'local' "
        TblInput = TblInput & " And "
        TblInput = TblInput & " (valuteloco.Descrizione) Not Like 'euro' "
        TblInput = TblInput & " And "
        TblInput = TblInput & " (valuteloco.Descrizione) Not Like 'Euro' "
        TblInput = TblInput & " And "
        TblInput = TblInput & " (valuteloco.Descrizione) Not Like 'EURO' "
        TblInput = TblInput & " )) "
        ' Grouping collapses duplicate currency rows produced by the two joins.
        TblInput = TblInput & " group by "
        TblInput = TblInput & " valute.id, "
        TblInput = TblInput & " valute.descrizione, "
        TblInput = TblInput & " progetti.id, progetti.IdDateStart, progetti.IdDateProroga, progetti.IdSede"

        Call ApriPerId(rrcd2, TblInput, cn, C_Progetto, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd2.EOF = False Then
            ' MoveLast before RecordCount makes the count available. Passi becomes currencies
            ' times months: two currencies over a six-month DateDiff give 2 × 6 = 12.
            rrcd2.MoveLast()
            Passi = rrcd2.RecordCount
            Passi = Passi * DateDiff(DateInterval.Month, CDate(rrcd2.Fields("DataInizio").Value), CDate(rrcd2.Fields("DataFine").Value))
            Passo_attuale = 0
            rrcd2.MoveFirst()
        End If
        While rrcd2.EOF = False
            ' Passo_attuale counts months for the current currency only, so it restarts at 0 for
            ' each one.
            Passo_attuale = 0
            ' Removes this currency's rows whose TassoCalcolato is 0 or null, so they are rebuilt,
            ' while rows marked as calculated are kept.
            Call EseguiSqlComm("delete from cambi where idprogetto = " & Id_Progetto & " and idValuta = " & rrcd2.Fields("IdValuta").Value & " and (tassocalcolato = 0 or tassocalcolato is null)")
            ' DataInizio is day 1 of the start month, and DataFine is day 0 of the following
            ' month, which is the last day of the start month: a start on day 15 of month 3 gives
            ' day 1 and day 31 of month 3.
            Dim DataInizio As Date = DateSerial(Year(rrcd2.Fields("DataInizio").Value), Month(rrcd2.Fields("DataInizio").Value), 1)
            Dim DataFine As Date = DateSerial(Year(rrcd2.Fields("DataInizio").Value), Month(rrcd2.Fields("DataInizio").Value) + 1, 0)
            ' Loops while the month's first day is on or before the project end, so the month
            ' holding the end date is included.
            While DataInizio <= CDate(rrcd2.Fields("DataFine").Value)
                sql = "Select "
                sql = sql & vbCrLf & " * from cambi"
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " IdValuta = " & rrcd2.Fields("IdValuta").Value
                sql = sql & vbCrLf & " and"
                sql = sql & vbCrLf & " ((inizio = " & StringaData(DataInizio)
                sql = sql & vbCrLf & ") or"
                ' A row matches if it starts exactly on DataInizio or anywhere in the same year
                ' and month, always within this project.
                sql = sql & vbCrLf & " year(inizio) = " & Year(DataInizio)
                sql = sql & vbCrLf & " and"
                sql = sql & vbCrLf & " month(inizio) = " & Month(DataInizio)
                sql = sql & vbCrLf & ") and"
                sql = sql & vbCrLf & " idprogetto = " & Id_Progetto
                rrcd10.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                With rrcd10
                    ' A new row starts with Tasso 1 and TassoCalcolato 0; an existing row keeps
                    ' its values, and both get Tasso and Fine refreshed below.
                    If .EOF = True Then
                        .AddNew()
                        .Fields("IdValuta").Value = rrcd2.Fields("IdValuta").Value
                        .Fields("idsede").Value = rrcd2.Fields("idsede").Value
                        .Fields("idprogetto").Value = Id_Progetto
                        .Fields("TassoCalcolato").Value = 0
                        .Fields("Tasso").Value = 1
                        .Fields("Inizio").Value = DataInizio
                    End If
                    sql = "select * from "
                    If F_UsaUic() Then
                        sql = sql & vbCrLf & " CambiUIC  "
                    Else
                        sql = sql & vbCrLf & " CambiInfoEuro  "
                    End If
                    sql = sql & vbCrLf & " where "
                    ' The rate is matched by the description StringaValuta returns and the exact
                    ' month start; with no rate row, Tasso keeps its current value.
                    sql = sql & vbCrLf & " isoValuta like '" & StringaValuta(rrcd2.Fields("IdValuta").Value) & "' and"
                    sql = sql & vbCrLf & " inizio = " & StringaData(DataInizio)
                    rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    If rrcd20.EOF = False Then
                        .Fields("Tasso").Value = rrcd20.Fields("Tasso").Value
                    End If
                    rrcd20.Close()
                    .Fields("Fine").Value = DataFine
                    .Update()
                End With
                rrcd10.Close()
                ' Moves to the first and last day of the next month; DateSerial rolls month 13
                ' over into January of the next year.
                DataInizio = DateSerial(Year(DataFine), Month(DataFine) + 1, 1)
                DataFine = DateSerial(Year(DataInizio), Month(DataInizio) + 1, 0)
                Passo_attuale = Passo_attuale + 1
            End While
            ' Once the months are written, the latest Fine for this currency and project is read
            ' so that row can be left open-ended.
            TblInput = "select "
            TblInput = TblInput & " max(fine) as maxFine "
            TblInput = TblInput & " from "
            TblInput = TblInput & " cambi "
            TblInput = TblInput & " where "
            TblInput = TblInput & " idprogetto = " & Id_Progetto
            TblInput = TblInput & " and "
            TblInput = TblInput & " idValuta = " & rrcd2.Fields("IdValuta").Value
            rrcd11.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            With rrcd11
                If IsNt(rrcd11.Fields("maxfine").Value) = False Then
                    ' Moves Fine of the row ending latest to a fixed far-future date, matching it
                    ' by the year, month and day taken from maxfine, so the last month's rate also
                    ' covers dates after the project ends.
                    TblInput = "update  cambi set Fine = "
                    TblInput = TblInput & " CONVERT(DATETIME, '2099-12-31', 102) "
                    TblInput = TblInput & " where "
                    TblInput = TblInput & " idValuta= " & rrcd2.Fields("IdValuta").Value
                    TblInput = TblInput & " and "
                    TblInput = TblInput & " idprogetto=" & Id_Progetto
                    TblInput = TblInput & " and "
                    TblInput = TblInput & " fine = "
                    TblInput = TblInput & " CONVERT(DATETIME, '"
                    TblInput = TblInput & Year(rrcd11.Fields("maxfine").Value)
                    TblInput = TblInput & "-"
                    TblInput = TblInput & Month(rrcd11.Fields("maxfine").Value)
                    TblInput = TblInput & "-"
                    TblInput = TblInput & DateAndTime.Day(rrcd11.Fields("maxfine").Value)
                    TblInput = TblInput & "', 102) "
                    Call EseguiSqlComm(TblInput)
                End If
                .Close()
            End With
            rrcd2.MoveNext()
        End While
        Call Close_rrcd()
    End Sub
    ''' <summary>
    ''' Returns the trimmed IsoValuta of stati row C_Stato over cn_temp, or "Euro" when C_Stato
    ''' fails IsNt or no row matches.
    ''' </summary>
    Public Function F_IsoValutaStato(ByRef C_Stato As Object) As String
        Dim rRs As ADODB.Recordset
        F_IsoValutaStato = "Euro"
        If IsNt(C_Stato) Then Exit Function
        rRs = New ADODB.Recordset
        Call ApriTabT()
        With rRs
            Call ApriPerId(rRs, "select * from stati where idstato = ?", cn_temp, C_Stato, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_IsoValutaStato = Trim(.Fields("IsoValuta").Value)
            End If
            .Close()
        End With
        cn_temp.Close()
    End Function
    ''' <summary>
    ''' Maps a state to a currency id: reads the state's IsoValuta over cn, then the valute row with
    ''' that description over cn_temp. Returns 1001 when the state is missing or no currency
    ''' matches.
    ''' </summary>
    Public Function F_IdValutaStato(ByRef C_Stato As Object) As Double
        Dim rRs As ADODB.Recordset
        Dim isoValuta As String
        F_IdValutaStato = 1001
        If IsNt(C_Stato) Then Exit Function
        rRs = New ADODB.Recordset
        isoValuta = ""
        Call ApriTabT()
        With rRs
            Call ApriPerId(rRs, "select * from stati where idstato = ?", cn, C_Stato, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                isoValuta = .Fields("IsoValuta").Value
            End If
            .Close()
        End With
        If IsNt(isoValuta) Then Exit Function
        With rRs
            ' Quotes are doubled so the text stays inside the literal; with no wildcard, Like
            ' compares the whole trimmed description.
            .Open("select * from valute where descrizione like '" & Replace(Trim(isoValuta), "'", "''") & "'", cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_IdValutaStato = .Fields("id").Value
            End If
            .Close()
        End With
        cn_temp.Close()
    End Function
    ''' <summary>
    ''' Only builds the text of a query over all currencies, sorted by description; nothing is
    ''' opened.
    ''' </summary>
    Public Function StringaCaricaValuteHQ() As String
        StringaCaricaValuteHQ = "select valute.id, valute.descrizione from "
        StringaCaricaValuteHQ = StringaCaricaValuteHQ & " valute "
        StringaCaricaValuteHQ = StringaCaricaValuteHQ & " order by valute.descrizione"
    End Function
    ''' <summary>
    ''' Returns the untrimmed descrizione of valute row C_Valuta, or "Euro" when C_Valuta fails IsNt
    ''' or no row matches; Carica_DateIE uses this text to match CambiUIC rows.
    ''' </summary>
    Public Function StringaValuta(ByRef C_Valuta As Object) As String
        Dim Rs As ADODB.Recordset
        StringaValuta = "Euro"
        If IsNt(C_Valuta) Then Exit Function
        Call ApriTabT()
        Ssql = "select * from valute where id = ?"
        Rs = New ADODB.Recordset
        Call ApriPerId(Rs, Ssql, cn_temp, C_Valuta, ADODB.LockTypeEnum.adLockPessimistic)
        If Rs.EOF = False Then
            StringaValuta = Rs.Fields("descrizione").Value
        End If
        Rs.Close()
        cn_temp.Close()
    End Function
    ''' <summary>
    ''' Returns the idsede of project CC_progetto, or 1 when the row is missing. Errors after the
    ''' handler is set are skipped by Resume Next, leaving the default or the value already read.
    ''' </summary>
    Public Function F_SedeProgetto(ByRef CC_progetto As Object) As Double
        Dim Rs As ADODB.Recordset
        Dim CC As Double
        F_SedeProgetto = 1
        ' The conversion runs before On Error is set, so a non-numeric id raises its error to the
        ' caller.
        CC = CC_progetto
        Call ApriTabT()
        TblInput = "select * from progetti where id = " & CC
        On Error GoTo errHandler
        Rs = New ADODB.Recordset
        Rs.Open(TblInput, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Rs.EOF = False Then
            F_SedeProgetto = Rs.Fields("idsede").Value
        End If
        Rs.Close()
        cn_temp.Close()
        Exit Function
errHandler:
        Resume Next
    End Function
    ''' <summary>
    ''' The branch (idsede) of the project, as F_SedeProgetto reads it: 1 when the project is
    ''' missing.
    ''' </summary>
    Public Function Sede_progetto(ByRef IdProgetto As Object) As Double
        Sede_progetto = F_SedeProgetto(IdProgetto)
    End Function
    ''' <summary>
    ''' Fixed at 1001 whatever the project; C_Progetto is not read. F_IsoValutaReport below likewise
    ''' always gives "Euro".
    ''' </summary>
    Public Function F_ValutaReport(ByRef C_Progetto As Object) As Double
        F_ValutaReport = 1001
    End Function
    Public Function F_IsoValutaReport(ByRef C_Progetto As Object) As String
        F_IsoValutaReport = "Euro"
    End Function
    ''' <summary>
    ''' Returns the id of the first valute row whose descrizione starts with the trimmed IsoValuta,
    ''' or 0 when the text fails IsNt or nothing matches. The trailing % makes this a prefix match,
    ''' so several currencies can qualify and the first one returned wins.
    ''' </summary>
    Public Function F_Valuta(ByRef IsoValuta As String) As Integer
        Dim Rs As ADODB.Recordset
        F_Valuta = 0
        If IsNt(IsoValuta) Then Exit Function
        Call ApriTabT()
        Ssql = "select * from valute where "
        Ssql = Ssql & "  descrizione like '" & Replace(Trim(IsoValuta), "'", "''") & "%'"
        Rs = New ADODB.Recordset
        With Rs
            .Open(Ssql, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_Valuta = .Fields("id").Value
            End If
            .Close()
        End With
        cn_temp.Close()
    End Function
End Module
