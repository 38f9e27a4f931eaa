''' <summary>
''' Looks up exchange rates in the CambiInfoEuro, CambiUIC, CambiUn and per-project Cambi tables
''' through the shared ADO connection ModuliUniversali.cn, and combines them into cross rates
''' between a source currency and a report or target currency. The low-level readers
''' (TassoInforEuro, TassoUIC, TassoUn and the yearly or period averages) build a SQL string, open a
''' recordset and read the first row or the aggregate value. They fall back to 1 when input is
''' blank, the code is a base currency, or no usable row exists. The F_Tasso... functions resolve
''' the source and target codes, invert the source rate, round it to 6 decimals and multiply it by
''' the target rate. F_UsaUic() decides for several readers whether CambiUIC or CambiInfoEuro is
''' queried, so the same call can read different tables depending on that setting.
''' </summary>
Module Funzioni_Tassi_Di_cambio
    Private Ssql As String

    ''' <remarks>vedere questa funzione per i cambi costanti</remarks>
    Public Function F_TassoC(ByRef idValutaP As String, Optional ByRef C_Progetto As Double = 0) As Double
        Dim Valuta1 As String
        Dim Rtasso As Double
        Dim tasso1 As Double
        Dim tasso12 As Double

        ' The result starts at 1, so every early exit below yields a neutral rate of 1 rather than
        ' 0.
        F_TassoC = 1
        ' When a project id is set globally, it overrides the argument. Because C_Progetto is
        ' ByRef, a variable passed by the caller is overwritten with that id.
        If IsNothing.IsNt(VariabiliComuni.Id_Progetto) = False Then
            C_Progetto = VariabiliComuni.Id_Progetto
        End If
        If IsNothing.IsNt(idValutaP) Then
            Exit Function
        End If
        ' da altre forms
        If idValutaP = ValutaIdeale.StringaValuta(ValutaIdeale.F_ValutaReport(C_Progetto)) Then

            Rtasso = 1
            tasso12 = 1
            GoTo Fine
        Else
            tasso1 = 1
            Rtasso = 1

            ' tasso  dove vuoi (per me da usd a quella del report
            If IsNothing.IsNt(idValutaP) Then
                Rtasso = 1
            ElseIf idValutaP Like "eur*" Then
                Rtasso = 1
            ElseIf idValutaP = ValutaIdeale.StringaValuta(ValutaIdeale.F_ValutaReport(C_Progetto)) Then
                Rtasso = 1
            Else
                ' The year-end date of AnnoPrev only selects the year, because
                ' F_TassoMedioInforEuro averages every row of that year. A result of exactly 1 is
                ' read as "no average found". Otherwise the function is called a second time to
                ' fetch the value. The fallback takes the latest rate whose start year is below
                ' AnnoPrev + 2.
                If F_TassoMedioInforEuro(idValutaP, DateSerial(VariabiliLocali.AnnoPrev, 12, 31)) <> 1 Then
                    Rtasso = F_TassoMedioInforEuro(idValutaP, DateSerial(VariabiliLocali.AnnoPrev, 12, 31))
                Else
                    Rtasso = F_CambioMaxDataInforEuro(0, VariabiliLocali.AnnoPrev, idValutaP)
                End If
            End If

            ' Codes starting with 'eur' count as 1, so inverting the source rate and multiplying
            ' by the report currency's rate gives report rate / source rate. For example, source
            ' 1.25 and report 0.8 give 1/1.25 = 0.8, rounded to 6 decimals, then 0.8 × 0.8 = 0.64.
            Rtasso = 1 / Rtasso
            Rtasso = Math.Round(Rtasso, 6)
            Valuta1 = ValutaIdeale.F_ValutaReport(C_Progetto)
            tasso1 = 1

            ' When the report currency id is 1001, the second factor stays 1 and the result is
            ' just the inverted source rate.
            If ValutaIdeale.F_ValutaReport(C_Progetto) = 1001 Then
            Else
                If IsNothing.IsNt(Valuta1) Then
                    tasso1 = 1
                Else
                    If Valuta1 = idValutaP Then
                        tasso1 = 1
                    Else
                        'se lo valuta e' per esempio euro non posso fare il medio per il mese di altra valuata
                        If F_TassoMedioInforEuro(ValutaIdeale.F_ValutaReport(C_Progetto), DateSerial(VariabiliLocali.AnnoPrev, 12, 31)) <> 1 Then
                            tasso1 = F_TassoMedioInforEuro(Valuta1, DateSerial(VariabiliLocali.AnnoPrev, 12, 31))
                        Else
                            'estraggo il cambio in base al concetto di primo cambio disponibile
                            tasso1 = F_CambioMaxDataInforEuro(0, VariabiliLocali.AnnoPrev, Valuta1)
                        End If
                    End If
                End If
            End If
            '------------------------------------------------------------------------
            Rtasso = Rtasso * tasso1
        End If
Fine:

        F_TassoC = Rtasso

    End Function
    ''' <summary>
    ''' Computes the cross rate for a movement date. Both the source rate and the report currency
    ''' rate come from TassoInforEuro, which takes the rate in force before the month of DataMov. A
    ''' numeric idValutaP is replaced by its ISO code, and because it is ByRef, the caller's
    ''' variable keeps the converted code.
    ''' </summary>
    Public Function F_TassoRend(ByRef idValutaP As String, ByRef DataMov As Object, ByRef C_Progetto As Object) As Double
        Dim Valuta1 As String
        Dim Rtasso As Double
        Dim tasso1 As Double
        Dim tasso12 As Double

        F_TassoRend = 1
        If IsNumeric(idValutaP) Then
            idValutaP = F_ValutaIso(idValutaP)
        End If

        If IsNothing.IsNt(idValutaP) Then
            Exit Function
        End If
        ' da altre forms
        On Error GoTo errore
        If idValutaP = StringaValuta(F_ValutaReport(C_Progetto)) Then

            Rtasso = 1
            tasso12 = 1
            GoTo Fine
        Else
            tasso1 = 1
            Rtasso = 1

            ' tasso  dove vuoi (per me da usd a quella del report
            If IsNothing.IsNt(idValutaP) Then
                Rtasso = 1
            Else
                ' Lowercasing first lets codes such as 'EUR' take this branch as well as 'eur'.
                If LCase(idValutaP) Like "eur*" Then
                    Rtasso = 1
                    ' When the source starts with 'eur' and the report id is 1001, the function
                    ' returns 1 at once, without looking up the report currency's rate.
                    If F_ValutaReport(C_Progetto) = 1001 Then
                        F_TassoRend = 1
                        Exit Function
                    End If
                Else
                    Rtasso = TassoInforEuro(idValutaP, DataMov)
                End If
            End If
            Rtasso = 1 / Rtasso
            Rtasso = Math.Round(Rtasso, 6)
            Valuta1 = F_ValutaReport(C_Progetto)
            tasso1 = 1
            ' The report currency id is passed as text. TassoInforEuro converts numeric codes to
            ' ISO before querying, so no conversion is needed here.
            tasso1 = TassoInforEuro(Valuta1, DataMov)
            Rtasso = Rtasso * tasso1

        End If
Fine:

        F_TassoRend = Rtasso
        Exit Function
errore:
        MsgBox(Err.Description)
        Resume Next

    End Function

    ''' <summary>
    ''' Uses the same cross-rate scheme as F_TassoRend, but on the CambiUn table through TassoUn,
    ''' with codes starting 'usd' as the base read as 1. There is no error handler, so lookup errors
    ''' reach the caller.
    ''' </summary>
    Public Function F_TassoRendUn(ByRef idValutaP As String, ByRef DataMov As Object, ByRef C_Progetto As Object) As Double
        Dim Valuta1 As String
        Dim Rtasso As Double
        Dim tasso1 As Double
        Dim tasso12 As Double

        F_TassoRendUn = 1
        If IsNumeric(idValutaP) Then
            idValutaP = F_ValutaIso(CDbl(idValutaP))
        End If

        If IsNothing.IsNt(idValutaP) Then
            Exit Function
        End If
        ' da altre forms
        If idValutaP = StringaValuta(F_ValutaReport(C_Progetto)) Then

            Rtasso = 1
            tasso12 = 1
            GoTo Fine
        Else
            tasso1 = 1
            Rtasso = 1

            ' tasso  dove vuoi (per me da usd a quella del report
            If IsNothing.IsNt(idValutaP) Then
                Rtasso = 1
            Else
                ' Unlike F_TassoRend, the code is not lowercased before this match.
                If idValutaP Like "usd*" Then
                    Rtasso = 1
                Else
                    Rtasso = TassoUn(idValutaP, DataMov)
                End If
            End If
            Rtasso = 1 / Rtasso

            Rtasso = Math.Round(Rtasso, 6)

            Valuta1 = F_ValutaReport(C_Progetto)
            tasso1 = 1
            ' The report currency id is converted to ISO before TassoUn. TassoUn reads the rate in
            ' force on DataMov itself, not the one before its month.
            tasso1 = TassoUn(F_ValutaIso(F_ValutaReport(C_Progetto)), DataMov)

            Rtasso = Rtasso * tasso1

        End If
Fine:

        F_TassoRendUn = Rtasso
    End Function
    ''' <summary>
    ''' Returns 1 for every input; none of the arguments is read.
    ''' </summary>
    Public Function F_TassoRendiconto(ByRef IsoValuta As String, ByRef DataMov As Object, ByRef C_Progetto As Object) As Double
        Dim rs As New ADODB.Recordset
        'valore di default e nello stesso tempo di anomalia quando si vuole ridurre l' errore deve vedere verificate fino in fondo tutte
        'le variabili interessate
        F_TassoRendiconto = 1

    End Function
    ''' <summary>
    ''' Returns 1 for every input; none of the arguments is read.
    ''' </summary>
    Public Function F_TassoMedioRendiconto(ByRef IsoValuta As String, ByRef DataMov As Object, ByRef C_Progetto As Object) As Double
        Dim rs As New ADODB.Recordset
        'valore di default e nello stesso tempo di anomalia quando si vuole ridurre l' errore deve vedere verificate fino in fondo tutte
        'le variabili interessate
        F_TassoMedioRendiconto = 1

    End Function
    ''' <summary>
    ''' Takes the latest CambiInfoEuro rate for a code whose start is below the value
    ''' MinoreStringaData gives for DataMov. The table is fixed and does not depend on F_UsaUic().
    ''' </summary>
    Public Function F_TassoInforEuroDiffCambi(ByRef IsoValuta As String, ByRef DataMov As Object) As Double

        Dim rs As New ADODB.Recordset
        Dim Rtasso As Double
        Dim sql As String

        Rtasso = 1
        ' The text '1001', codes starting 'eur' in any case, a non-date or blank DataMov, or a
        ' blank code all return 1 without a query. The '1001' test runs before the numeric-to-ISO
        ' conversion below, so that id never reaches the database.
        If IsoValuta = "1001" Then
            GoTo Fine
        End If

        If LCase(IsoValuta) Like "eur*" Then
            GoTo Fine
        End If
        If Not IsDate(DataMov) Or IsNothing.IsNt(DataMov) Then
            GoTo Fine
        End If

        If IsNothing.IsNt(IsoValuta) Then
            GoTo Fine
        End If
        If IsNumeric(IsoValuta) Then
            IsoValuta = F_ValutaIso(CDbl(IsoValuta))
        End If
        sql = "select * from   "
        sql = sql & " CambiInfoEuro  "
        sql = sql & " where ("
        sql = sql & " inizio < " & MinoreStringaData(DataMov)
        sql = sql & ") AND "
        sql = sql & " ("
        ' The code is wrapped in % on both sides, so any stored isoValuta containing it matches.
        ' Single quotes are doubled so that a code containing an apostrophe stays inside the SQL
        ' literal.
        sql = sql & " isoValuta like '%" & Replace(IsoValuta, "'", "''") & "%' )"
        ' Descending order puts the most recent start first, and only that first row is read.
        sql = sql & " order by inizio desc "
        rs.Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' If no row is found, or Tasso is null, the default of 1 is kept.
        If rs.EOF Or rs.BOF Then

            Rtasso = 1
        Else
            If Not IsNothing.IsNt(rs.Fields("Tasso").Value) Then

                Rtasso = rs.Fields("Tasso").Value
            End If
        End If

        rs.Close()
Fine:
        F_TassoInforEuroDiffCambi = Rtasso

    End Function
    ''' <summary>
    ''' Performs the same lookup as F_TassoInforEuroDiffCambi, with the same early returns of 1, but
    ''' always on the CambiUIC table.
    ''' </summary>
    Public Function F_TassoUICDiffCambi(ByRef IsoValuta As String, ByRef DataMov As Object) As Double

        Dim rs As New ADODB.Recordset
        Dim Rtasso As Double
        Dim sql As String

        Rtasso = 1
        If IsoValuta = "1001" Then
            GoTo Fine
        End If

        If LCase(IsoValuta) Like "eur*" Then
            GoTo Fine
        End If
        If Not IsDate(DataMov) Or IsNothing.IsNt(DataMov) Then
            GoTo Fine
        End If

        If IsNothing.IsNt(IsoValuta) Then
            GoTo Fine
        End If
        If IsNumeric(IsoValuta) Then
            IsoValuta = F_ValutaIso(CDbl(IsoValuta))
        End If
        sql = "select * from   "
        sql = sql & " CambiUIC  "
        sql = sql & " where ("
        sql = sql & " inizio < " & MinoreStringaData(DataMov)
        sql = sql & ") AND "
        sql = sql & " ("
        ' The substring match with % on both sides means a short code can match several stored
        ' codes. The newest of all of them wins.
        sql = sql & " isoValuta like '%" & Replace(IsoValuta, "'", "''") & "%' )"
        sql = sql & " order by inizio desc "
        rs.Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF Or rs.BOF Then

            Rtasso = 1
        Else
            If Not IsNothing.IsNt(rs.Fields("Tasso").Value) Then

                Rtasso = rs.Fields("Tasso").Value

            End If

        End If

        rs.Close()
Fine:
        F_TassoUICDiffCambi = Rtasso

    End Function

    ''' <summary>
    ''' si tratta di un tasso medio calcolto su tutti quelli immessi nella tabella dei cambi
    ''' ancor prima quelli di bankitalia
    ''' </summary>
    Public Function TassoMedioInforEuro(ByRef IsoValuta As String, ByRef DataInizio As Object, ByRef DataFine As Object) As Double

        Dim rs As New ADODB.Recordset
        Dim Rtasso As Double
        Dim sql As String
        ' Averages every rate whose start lies between DataInizio and DataFine, both ends included
        ' by BETWEEN. The table follows F_UsaUic(). Base codes, blank or invalid dates and a blank
        ' code return 1 without a query.
        Rtasso = 1
        If IsoValuta = "1001" Then
            GoTo Fine
        End If

        If LCase(IsoValuta) Like "eur*" Then
            GoTo Fine
        End If
        If Not IsDate(DataInizio) Or IsNothing.IsNt(DataInizio) Then
            GoTo Fine
        End If
        If Not IsDate(DataFine) Or IsNothing.IsNt(DataFine) Then
            GoTo Fine
        End If
        If IsNothing.IsNt(IsoValuta) Then
            GoTo Fine
        End If
        If IsNumeric(IsoValuta) Then
            IsoValuta = F_ValutaIso(CDbl(IsoValuta))
        End If

        ' AVG over no rows still returns one row with a null value. The empty case is therefore
        ' handled by the null check below, which leaves 1.
        sql = "select AVG(Tasso) as tasso from   "
        If F_UsaUic() Then
            sql = sql & " CambiUIC  "
        Else
            sql = sql & " CambiInfoEuro  "
        End If
        sql = sql & " where ("
        sql = sql & " inizio between " & StringaData(DataInizio)
        sql = sql & " and " & StringaData(DataFine)

        sql = sql & ") "
        sql = sql & " AND ("
        ' There are no % wildcards here, so the stored code must match the given one exactly,
        ' apart from any wildcard characters the code itself contains.
        sql = sql & " isoValuta like '" & Replace(IsoValuta, "'", "''")
        sql = sql & "' )"
        rs.Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF Or rs.BOF Then
            Rtasso = 1
        Else
            If Not IsNothing.IsNt(rs.Fields("Tasso").Value) Then
                Rtasso = rs.Fields("Tasso").Value
            End If
        End If

        rs.Close()
Fine:
        TassoMedioInforEuro = Rtasso
    End Function
    ''' <summary>
    ''' Computes a cross rate from idValutaP into an explicitly given currency C_Valuta rather than
    ''' the project's report currency. The source counts as 1 when it matches the main currency from
    ''' F_ValutaMain. Both rates come from TassoInforEuro for DataMov.
    ''' </summary>
    Public Function F_TassoIsoStatoIE(ByRef idValutaP As String, ByRef DataMov As Object, ByRef C_Valuta As Object) As Double
        Dim Rtasso As Double
        Dim tasso1 As Double
        Dim tasso12 As Double

        F_TassoIsoStatoIE = 1

        If IsNumeric(idValutaP) Then
            idValutaP = F_ValutaIso(CDbl(idValutaP))
        End If

        If IsNothing.IsNt(idValutaP) Then
            Exit Function
        End If
        ' da altre forms
        If idValutaP = ValutaIdeale.StringaValuta(C_Valuta) Then

            Rtasso = 1
            tasso12 = 1
            GoTo Fine
        Else
            tasso1 = 1
            Rtasso = 1

            ' tasso  dove vuoi (per me da usd a quella del report
            If IsNothing.IsNt(idValutaP) Then
                Rtasso = 1
            Else
                ' The main currency's code is used as the Like pattern. Without wildcard
                ' characters in it, this acts as an exact comparison.
                If idValutaP Like ValutaIdeale.StringaValuta(ValutaIdeale.F_ValutaMain) Then
                    Rtasso = 1
                Else
                    Rtasso = TassoInforEuro(idValutaP, DataMov)
                End If
            End If
            Rtasso = 1 / Rtasso
            Rtasso = Math.Round(Rtasso, 6)
            tasso1 = 1
            ' C_Valuta is converted to its ISO code before the lookup, so the target rate is read
            ' for the same date as the source rate.
            tasso1 = TassoInforEuro(F_ValutaIso(C_Valuta), DataMov)
            Rtasso = Rtasso * tasso1

        End If
Fine:

        F_TassoIsoStatoIE = Rtasso

    End Function
    ''' <summary>
    ''' Computes a cross rate into C_Valuta for a movement date. A source starting with 'eur' is
    ''' read as 1, and both rates come from TassoInforEuro. Errors after the handler is set show a
    ''' message box and resume at the next statement.
    ''' </summary>
    Public Function F_TassoIso(ByRef idValutaP As String, ByRef DataMov As Date, ByRef C_Valuta As Double) As Double
        Dim Valuta1 As String
        Dim Rtasso As Double
        Dim tasso1 As Double
        Dim tasso12 As Double

        F_TassoIso = 1
        If IsNumeric(idValutaP) Then
            idValutaP = F_ValutaIso(idValutaP)
        End If

        If IsNothing.IsNt(idValutaP) Then
            Exit Function
        End If
        ' da altre forms
        On Error GoTo errore
        If idValutaP = StringaValuta(C_Valuta) Then

            Rtasso = 1
            tasso12 = 1
            GoTo Fine
        Else
            tasso1 = 1
            Rtasso = 1

            ' tasso  dove vuoi (per me da usd a quella del report
            If IsNothing.IsNt(idValutaP) Then
                Rtasso = 1
            Else
                If idValutaP Like "eur*" Then
                    Rtasso = 1
                Else
                    Rtasso = TassoInforEuro(idValutaP, DataMov)
                End If
            End If
            Rtasso = 1 / Rtasso
            Rtasso = Math.Round(Rtasso, 6)
            Valuta1 = F_ValutaIso(C_Valuta)
            tasso1 = 1
            tasso1 = TassoInforEuro(Valuta1, DataMov)
            Rtasso = Rtasso * tasso1

        End If
Fine:

        F_TassoIso = Rtasso
        Exit Function
errore:
        MsgBox(Err.Description)
        Resume Next

    End Function
    ''' <summary>
    ''' Mixes two sources. The source rate always comes from CambiUic through TassoUIC, while the
    ''' target rate comes from TassoInforEuro, whose table depends on F_UsaUic(). TassoUIC does not
    ''' convert numeric codes, so idValutaP is converted here first.
    ''' </summary>
    Public Function F_TassoIsoBI(ByRef idValutaP As String, ByRef DataMov As Object, ByRef C_Valuta As Double) As Double
        Dim Valuta1 As String
        Dim Rtasso As Double
        Dim tasso1 As Double
        Dim tasso12 As Double

        F_TassoIsoBI = 1

        If IsNumeric(idValutaP) Then
            idValutaP = F_ValutaIso(CDbl(idValutaP))
        End If

        If IsNothing.IsNt(idValutaP) Then
            Exit Function
        End If
        ' da altre forms
        If idValutaP = StringaValuta(C_Valuta) Then

            Rtasso = 1
            tasso12 = 1
            GoTo Fine
        Else
            tasso1 = 1
            Rtasso = 1

            ' tasso  dove vuoi (per me da usd a quella del report
            If IsNothing.IsNt(idValutaP) Then
                Rtasso = 1
            Else
                If idValutaP Like "eur*" Then
                    Rtasso = 1
                Else
                    Rtasso = TassoUIC(idValutaP, DataMov)
                End If
            End If
            Rtasso = 1 / Rtasso
            Rtasso = Math.Round(Rtasso, 6)
            Valuta1 = F_ValutaIso(C_Valuta)
            tasso1 = 1
            tasso1 = TassoInforEuro(Valuta1, DataMov)
            Rtasso = Rtasso * tasso1

        End If
Fine:

        F_TassoIsoBI = Rtasso

    End Function
    ''' <summary>
    ''' Only the exact code 'usd', matched without a wildcard, is read as 1. Yet both rates are
    ''' taken from TassoInforEuro rather than TassoUn, and a source starting with 'eur' still
    ''' returns 1 through TassoInforEuro.
    ''' </summary>
    Public Function F_TassoIsoUn(ByRef idValutaP As String, ByRef DataMov As Object, ByRef C_Valuta As Object) As Double
        Dim Valuta1 As String
        Dim Rtasso As Double
        Dim tasso1 As Double
        Dim tasso12 As Double

        F_TassoIsoUn = 1
        If IsNumeric(idValutaP) Then
            idValutaP = F_ValutaIso(CDbl(idValutaP))
        End If

        If IsNothing.IsNt(idValutaP) Then
            Exit Function
        End If
        ' da altre forms
        If idValutaP = StringaValuta(C_Valuta) Then

            Rtasso = 1
            tasso12 = 1
            GoTo Fine
        Else
            tasso1 = 1
            Rtasso = 1

            ' tasso  dove vuoi (per me da usd a quella del report
            If IsNothing.IsNt(idValutaP) Then
                Rtasso = 1
            Else
                If idValutaP Like "usd" Then
                    Rtasso = 1
                Else
                    Rtasso = TassoInforEuro(idValutaP, DataMov)
                End If
            End If
            Rtasso = 1 / Rtasso
            Rtasso = Math.Round(Rtasso, 6)
            Valuta1 = F_ValutaIso(C_Valuta)
            tasso1 = 1
            tasso1 = TassoInforEuro(Valuta1, DataMov)
            Rtasso = Rtasso * tasso1

        End If
Fine:

        F_TassoIsoUn = Rtasso

    End Function


    ''' <summary>
    ''' Returns the rate in force before the month of data_report. The date is moved to the first
    ''' day of its month, and the newest row whose start is below the value MinoreStringaData gives
    ''' for that day is taken. The table follows F_UsaUic().
    ''' </summary>
    Public Function TassoInforEuro(ByRef IsoValuta As String, ByRef data_report As Object) As Double

        Dim rs As New ADODB.Recordset
        Dim Rtasso As Double
        Dim sql As String
        ' deve cambiare in func_check_valuta_i_e
        'il default altrimenti il rischio che una mancanza dicambi la vanifichi
        Rtasso = 1
        ' The function returns 1 immediately for the text '1001', for codes starting 'eur' in any
        ' case, for a non-date or blank date, and for a blank code.
        If IsoValuta = "1001" Then
            TassoInforEuro = 1
            Exit Function
        End If

        If LCase(IsoValuta) Like "eur*" Then
            TassoInforEuro = 1
            Exit Function
        End If
        If Not IsDate(data_report) Or IsNothing.IsNt(data_report) Then
            TassoInforEuro = 1
            Exit Function
        End If

        If IsNothing.IsNt(IsoValuta) Then
            TassoInforEuro = 1
            Exit Function
        End If
        If IsNumeric(IsoValuta) Then
            IsoValuta = F_ValutaIso(IsoValuta)
        End If

        Dim data_tasso1 As Date

        ' Taking day 1 means every date in the same month selects the same rate.
        data_tasso1 = DateSerial(Year(data_report), Month(data_report), 1)


        sql = "select * from   "
        If F_UsaUic() Then
            sql = sql & " CambiUIC  "
        Else
            sql = sql & " CambiInfoEuro  "
        End If
        sql = sql & " where ("
        sql = sql & " inizio < " & MinoreStringaData(data_tasso1)
        sql = sql & ") AND "
        sql = sql & " ("
        sql = sql & " isoValuta like '" & Replace(IsoValuta, "'", "''")
        sql = sql & "' )"
        sql = sql & " order by inizio desc"
        rs.Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF Or rs.BOF Then

            Rtasso = 1
        Else
            If Not IsNothing.IsNt(rs.Fields("Tasso").Value) Then

                Rtasso = rs.Fields("Tasso").Value
            End If
        End If
        ' The error handler covers only closing the recordset. A failure there shows a message and
        ' ends the function before its result is assigned, so it returns 0. Errors in the query
        ' itself reach the caller.
        On Error GoTo errore
        rs.Close()
        rs = Nothing
        TassoInforEuro = Rtasso
        Exit Function
errore:
        MsgBox(Err.Description)

    End Function


    ''' <summary>
    ''' Returns the rate from CambiUn in force on data_report itself. The code 'usd' in any case,
    ''' matched exactly after LCase, is read as 1, as are the text '1001', an invalid date and a
    ''' blank code.
    ''' </summary>
    Public Function TassoUn(ByRef IsoValuta As String, ByRef data_report As Object) As Double

        Dim rs As New ADODB.Recordset
        Dim Rtasso As Double
        Dim sql As String
        Rtasso = 1

        If IsoValuta = "1001" Then

            GoTo fine
        End If

        If LCase(IsoValuta) Like "usd" Then

            GoTo fine
        End If

        If Not IsDate(data_report) Or IsNothing.IsNt(data_report) Then

            GoTo fine
        End If

        If IsNothing.IsNt(IsoValuta) Then

            GoTo fine
        End If

        If IsNumeric(IsoValuta) Then
            IsoValuta = F_ValutaIso(CDbl(IsoValuta))
        End If

        Dim data_tasso1 As Date

        ' The bound is the day after data_report, compared with '<'. DateSerial rolls over month
        ' and year ends, so for example day 31 of January becomes 1 February.
        data_tasso1 = DateSerial(Year(data_report), Month(data_report), DateAndTime.Day(data_report) + 1)


        sql = "select * from   "
        sql = sql & " CambiUn  "
        sql = sql & " where ("
        sql = sql & " inizio < " & StringaData(data_tasso1)
        sql = sql & ") AND "
        sql = sql & " ("
        sql = sql & " isoValuta like '" & Replace(IsoValuta, "'", "''")
        sql = sql & "' ) "
        sql = sql & " order by inizio desc"

        rs.Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF Or rs.BOF Then

            Rtasso = 1
        Else
            If Not IsNothing.IsNt(rs.Fields("Tasso").Value) Then

                Rtasso = rs.Fields("Tasso").Value
            End If
        End If
        rs.Close()
fine:
        TassoUn = Rtasso
    End Function

    ''' <summary>
    ''' Returns the rate whose start is exactly the first day of the given month and year, with no
    ''' fallback to earlier rows, so a month with no row returns 1. Codes starting 'eur' return 1
    ''' before any other check.
    ''' </summary>
    Public Function F_TassoInforEuroP(ByRef IsoValuta As String, ByRef Mese As Object, ByRef Anno As Object) As Double
        Dim rs As New ADODB.Recordset
        Dim sql As String

        F_TassoInforEuroP = 1

        If LCase(IsoValuta) Like "eur*" Then
            Exit Function
        End If

        If IsNothing.IsNt(Anno) Then
            GoTo Fine
        End If

        If IsNothing.IsNt(Mese) Then
            GoTo Fine
        End If

        If IsNothing.IsNt(IsoValuta) Then
            GoTo Fine
        End If

        If IsNumeric(IsoValuta) Then
            IsoValuta = F_ValutaIso(CDbl(IsoValuta))
        End If
        Dim Mydata As Date
        ' DateSerial rolls out-of-range months over, so month 13 becomes January of the next year
        ' and month 0 becomes December of the previous one.
        Mydata = DateSerial(Anno, Mese, 1)

        sql = "select * from   "
        If F_UsaUic() Then
            sql = sql & " CambiUIC  "
        Else
            sql = sql & " CambiInfoEuro  "
        End If
        sql = sql & " where ("
        sql = sql & " inizio = " & StringaData(Mydata)
        sql = sql & ") AND "
        sql = sql & " ("
        sql = sql & " isoValuta like '" & Replace(IsoValuta, "'", "''")
        sql = sql & "' )"
        rs.Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF Or rs.BOF Then

            F_TassoInforEuroP = 1
        Else
            If Not IsNothing.IsNt(rs.Fields("Tasso").Value) Then

                F_TassoInforEuroP = rs.Fields("Tasso").Value
            End If
        End If

        rs.Close()
Fine:
    End Function


    ''' <summary>
    ''' restituisce il tasso medio dell'anno della data_report
    ''' </summary>
    ''' <param name="IsoValuta">identidicativo della valuta</param>
    ''' <returns>tasso medio</returns>
    Public Function F_TassoMedioInforEuro(ByRef IsoValuta As String, ByRef data_report As Object) As Double

        Dim rs As New ADODB.Recordset
        Dim sql As String
        ' deve cambiare in func_check_valuta_i_e
        'il default altrimenti il rischio che una mancanza dicambi la vanifichi
        F_TassoMedioInforEuro = 1
        ' Averages every row whose start year equals the year of data_report. Unlike most readers
        ' here, it has no early return for 'eur' or '1001', so those codes are queried too.
        ' F_TassoC treats a result of exactly 1 as "not found".
        If Not IsDate(data_report) Or IsNothing.IsNt(data_report) Then
            GoTo Fine
        End If

        If IsNothing.IsNt(IsoValuta) Then
            GoTo Fine
        End If


        If IsNumeric(IsoValuta) Then
            IsoValuta = F_ValutaIso(CDbl(IsoValuta))
        End If

        sql = "select AVG(Tasso) AS Tasso from "

        If F_UsaUic() Then
            sql = sql & " CambiUIC  "
        Else
            sql = sql & " CambiInfoEuro  "
        End If
        sql = sql & " where ("
        ' Only the year of data_report matters; its month and day are ignored.
        sql = sql & " year(inizio) = " & Year(data_report)
        sql = sql & ") AND "
        sql = sql & " ("
        sql = sql & " isoValuta like '" & Replace(IsoValuta, "'", "''")
        sql = sql & "' )"
        rs.Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' AVG yields a null value when nothing matches, and the null check below keeps 1 in that
        ' case.
        If rs.EOF Or rs.BOF Then
            F_TassoMedioInforEuro = 1
        Else
            If Not IsNothing.IsNt(rs.Fields("Tasso").Value) Then
                F_TassoMedioInforEuro = rs.Fields("Tasso").Value
            End If
        End If

        rs.Close()
Fine:
    End Function
    ''' <summary>
    ''' Returns a project-specific rate from the Cambi table. It takes the row whose inizio–fine
    ''' interval contains the first day of the month of data_report, for a numeric currency id and
    ''' the project C_Progetto. A blank date, id or project returns 1.
    ''' </summary>
    Public Function TassoMedioP(ByRef IdValuta As Object, ByRef data_report As Object, ByRef C_Progetto As Object) As Double

        Dim rs As New ADODB.Recordset
        Dim sql As String
        Dim data_tasso As Date
        ' deve cambiare in func_check_valuta_i_e
        'il default altrimenti il rischio che una mancanza dicambi la vanifichi
        TassoMedioP = 1
        If Not IsDate(data_report) Or IsNothing.IsNt(data_report) Then
            Exit Function
        End If

        If IsNothing.IsNt(IdValuta) Then
            Exit Function
        End If

        If IsNothing.IsNt(C_Progetto) Then
            Exit Function
        End If
        data_tasso = DateSerial(Year(data_report), Month(data_report), 1)
        sql = "select * from Cambi  "
        sql = sql & " where ("
        sql = sql & " inizio < " & StringaData(data_tasso)
        sql = sql & " or inizio = " & StringaData(data_tasso)
        sql = sql & ") AND ("
        sql = sql & " fine > " & StringaData(data_tasso)
        sql = sql & " or fine = " & StringaData(data_tasso)
        sql = sql & ") AND  ("
        ' Val reads the leading number of the id, so a non-numeric id becomes 0.
        sql = sql & " idValuta = " & Val(IdValuta)
        sql = sql & " )"
        sql = sql & " AND "
        sql = sql & " ("
        sql = sql & " idprogetto = '" & Replace(C_Progetto, "'", "''")
        sql = sql & "' )"
        ' With no ORDER BY, when several rows cover the day, only the first one the database
        ' returns is used.
        rs.Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF Or rs.BOF Then
            TassoMedioP = 1
        Else
            If Not IsNothing.IsNt(rs.Fields("Tasso").Value) Then
                TassoMedioP = rs.Fields("Tasso").Value
            End If
        End If

        rs.Close()
    End Function


    ''' <summary>
    ''' Takes the latest CambiUic row starting before the month of data_report, like TassoInforEuro,
    ''' but always on CambiUic. It has no euro, '1001' or numeric-code handling, so the code must
    ''' already be an ISO string.
    ''' </summary>
    Public Function TassoUIC(ByRef IsoValuta As String, ByRef data_report As Object) As Double

        Dim rs As New ADODB.Recordset
        Dim sql As String
        ' deve cambiare in func_check_valuta_i_e
        'il default altrimenti il rischio che una mancanza dicambi la vanifichi
        TassoUIC = 1
        If Not IsDate(data_report) Or IsNothing.IsNt(data_report) Then
            Exit Function
        End If


        If IsNothing.IsNt(IsoValuta) Then
            Exit Function
        End If
        Dim data_tasso1 As Date
        data_tasso1 = DateSerial(Year(data_report), Month(data_report), 1)
        sql = "select * from CambiUic  "
        sql = sql & " where ("
        sql = sql & " inizio < " & MinoreStringaData(data_tasso1)
        sql = sql & ") AND "
        sql = sql & " ("
        sql = sql & " isoValuta like '" & Replace(IsoValuta, "'", "''")
        sql = sql & "' )"
        sql = sql & " order by inizio desc"
        rs.Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF Or rs.BOF Then

            TassoUIC = 1
        Else
            If Not IsNothing.IsNt(rs.Fields("Tasso").Value) Then

                TassoUIC = rs.Fields("Tasso").Value
            End If
        End If

        rs.Close()

    End Function

    ''' <summary>
    ''' Converts importo by dividing it by the rate for the month of data, formatted to 2 decimals.
    ''' An invalid date, a blank code or amount, and the exact code 'euro' in any case return
    ''' importo unchanged. A numeric code is first turned into text with StringaValuta.
    ''' </summary>
    Public Function F_CambioInforEuro(ByRef importo As Decimal, ByRef data As Date, ByRef IsoValuta As String) As Decimal
        ' utilizzare nella gestione di tutte le funzioni gestione
        'estrae il tasso di cambio al mese della data_report euro -valuta  def 1001
        Dim rs As ADODB.Recordset
        Dim sql As String

        F_CambioInforEuro = importo

        If Not IsDate(data) Or IsNothing.IsNt(data) Then
            Exit Function
        End If

        If IsNothing.IsNt(IsoValuta) Then
            Exit Function
        End If
        If IsNothing.IsNt(importo) Then
            Exit Function
        End If

        If IsNumeric(IsoValuta) Then
            IsoValuta = StringaValuta(IsoValuta)
        End If

        If IsNothing.IsNt(IsoValuta) Then
            F_CambioInforEuro = importo
            Exit Function
        End If
        If LCase(IsoValuta) Like "euro" Then
            F_CambioInforEuro = importo
            Exit Function
        End If

        Dim mydata As Date
        mydata = DateSerial(Year(data), Month(data), 1)

        sql = "select * from   "
        If F_UsaUic() Then
            sql = sql & vbCrLf & " CambiUIC  "
        Else
            sql = sql & vbCrLf & " CambiInfoEuro  "
        End If
        sql = sql & vbCrLf & " where ("
        sql = sql & vbCrLf & " (inizio <" & StringaData(mydata)
        sql = sql & vbCrLf & " or inizio = " & StringaData(mydata) & ")"
        sql = sql & vbCrLf & " and  "
        sql = sql & vbCrLf & " (fine >" & StringaData(mydata)
        sql = sql & vbCrLf & " or fine = " & StringaData(mydata) & ")"
        sql = sql & vbCrLf & ") AND "
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " isoValuta like '" & Replace(IsoValuta, "'", "''")
        sql = sql & "' )"
        sql = sql & vbCrLf & " ORDER BY Inizio desc"
        rs = New ADODB.Recordset
        Dim tasso1 As Double
        ' From this point a missing rate yields 0, not the original amount.
        F_CambioInforEuro = 0
        rs.Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' Errors after this line are skipped silently, so a failing step leaves the last value
        ' assigned.
        On Error Resume Next
        If rs.EOF Or rs.BOF Then

            F_CambioInforEuro = 0
        Else
            If Not IsNothing.IsNt(rs.Fields("Tasso").Value) Then
                ' The rate is scaled to a whole number of millionths, and the division scales it
                ' back. For example, importo 100 and Tasso 1.234567 give tasso1 = 1234567, then
                ' 100 / 1234567 × 1000000 ≈ 81.00006, formatted as 81.00.
                tasso1 = Math.Round(rs.Fields("Tasso").Value * 1000000)
            End If
            If IsNothing.IsNt(tasso1) Then
                F_CambioInforEuro = 0
            Else
                F_CambioInforEuro = FormatNumber(CDbl(importo + 0) / tasso1 * 1000000, 2)
            End If

        End If
        rs.Close()
        ' A second query drops the fine condition and takes the newest row starting on or before
        ' the month start. Its result overwrites that of the first query, so it is the value
        ' returned.
        sql = "select * from "
        If F_UsaUic() Then
            sql = sql & vbCrLf & " CambiUIC  "
        Else
            sql = sql & vbCrLf & " CambiInfoEuro  "
        End If

        sql = sql & vbCrLf & " where ("
        sql = sql & vbCrLf & " (inizio <" & StringaData(mydata)
        sql = sql & vbCrLf & " or inizio = " & StringaData(mydata) & ")"
        sql = sql & vbCrLf & " and  "
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " isoValuta like '" & Replace(IsoValuta, "'", "''")
        sql = sql & "' )"
        sql = sql & vbCrLf & " order by inizio desc"

        rs.Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        On Error Resume Next
        If rs.EOF Or rs.BOF Then

            F_CambioInforEuro = 0
        Else

            If Not IsNothing.IsNt(rs.Fields("Tasso").Value) Then
                tasso1 = Math.Round(rs.Fields("Tasso").Value * 1000000)
            End If
            If IsNothing.IsNt(tasso1) Then
                F_CambioInforEuro = 0
            Else
                F_CambioInforEuro = FormatNumber(CDbl(importo + 0) / tasso1 * 1000000, 2)
            End If

        End If
        rs.Close()
        rs = Nothing


    End Function
    ''' <summary>
    ''' Takes the latest rate for the code among rows whose start year is below Anno + 2. For Anno =
    ''' N, rows through year N + 1 are eligible and the newest one wins. The code is trimmed before
    ''' matching, and the exact code 'euro' returns 1.
    ''' </summary>
    Public Function F_CambioMaxDataInforEuro(ByRef importo As Double, ByRef Anno As Object, ByRef IsoValuta As String) As Double
        ' utilizzare nella gestione di tutte le funzioni gestione
        'estrae il tasso di cambio al mese della data_report euro -valuta  def 1001
        F_CambioMaxDataInforEuro = 1
        If IsNothing.IsNt(Anno) Then
            Exit Function
        End If

        If IsNothing.IsNt(IsoValuta) Then

            Exit Function
        End If
        If IsNumeric(IsoValuta) Then
            IsoValuta = StringaValuta(IsoValuta)
        End If

        If IsNothing.IsNt(IsoValuta) Then
            F_CambioMaxDataInforEuro = 1
            Exit Function
        End If
        If LCase(IsoValuta) Like "euro" Then
            F_CambioMaxDataInforEuro = 1
            Exit Function
        End If

        sql = "select * from "
        If F_UsaUic() Then
            sql = sql & vbCrLf & " CambiUIC  "
        Else
            sql = sql & vbCrLf & " CambiInfoEuro  "
        End If
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " " & "(Year(inizio) <" & Anno + 2
        sql = sql & vbCrLf & ") AND "
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " isoValuta like '" & Replace(Trim(IsoValuta), "'", "''")
        sql = sql & "' ) order by inizio desc"
        Dim rs As New ADODB.Recordset
        rs.Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        On Error Resume Next
        If rs.EOF Or rs.BOF Then

            F_CambioMaxDataInforEuro = 1
        Else

            ' A null Tasso is not checked here. If the assignment fails, Resume Next skips it and
            ' 1 remains.
            F_CambioMaxDataInforEuro = rs.Fields("Tasso").Value
        End If
        rs.Close()
        rs = Nothing

    End Function
    ''' <summary>
    ''' Averages all CambiInfoEuro rates starting in year Anno, whatever F_UsaUic() returns. The
    ''' function returns 1 for a blank year or code, for the exact code 'euro', and when there is no
    ''' average or it is null.
    ''' </summary>
    Public Function F_CambioMedioInforEuro(ByRef Anno As Object, ByRef IsoValuta As String) As Double
        ' utilizzare nella gestione di tutte le funzioni gestione
        'estrae il tasso di cambio al mese della data_report euro -valuta  def 1001
        F_CambioMedioInforEuro = 1
        If IsNothing.IsNt(Anno) Then

            Exit Function
        End If

        If IsNothing.IsNt(IsoValuta) Then

            Exit Function
        End If
        If IsNumeric(IsoValuta) Then
            IsoValuta = StringaValuta(IsoValuta)
        End If

        If IsNothing.IsNt(IsoValuta) Then
            F_CambioMedioInforEuro = 1
            Exit Function
        End If
        If LCase(IsoValuta) Like "euro" Then
            F_CambioMedioInforEuro = 1
            Exit Function
        End If

        ' se la ricostruzione del metodo con piu' date diventa fondamentale alora il ciclo puo essere spinto
        'piu' indietro di quanto non abbia fatto il calcolo del cambio di cassa x di trasf

        sql = "select Avg(tasso) as Tasso  from "
        sql = sql & vbCrLf & " CambiInfoEuro  "

        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " " & "(Year(inizio) =" & Anno
        sql = sql & vbCrLf & ") AND "
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " isoValuta like '" & Replace(Trim(IsoValuta), "'", "''")
        sql = sql & "' )"

        ' An error while opening the recordset shows a message and resumes. After that, Resume
        ' Next skips later errors silently.
        On Error GoTo errore
        Dim rs As New ADODB.Recordset
        rs.Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        On Error Resume Next
        If rs.EOF Or rs.BOF Then

            F_CambioMedioInforEuro = 1
        Else
            If IsNothing.IsNt(rs.Fields("Tasso").Value) Then
                F_CambioMedioInforEuro = 1
            Else
                F_CambioMedioInforEuro = rs.Fields("Tasso").Value
            End If
        End If
        rs.Close()
        rs = Nothing
        Exit Function
errore:
        MsgBox(Err.Description)
        Resume Next

    End Function
    ''' <summary>
    ''' Returns the latest CambiUn rate for codes starting 'eur' that starts on or before data,
    ''' rounded to 6 decimals through FormatNumber. It returns 1 when data is blank or not a date,
    ''' when no row exists, or when the rate is null.
    ''' </summary>
    Public Function F_CambioUn(ByRef data As Object) As Double

        Dim rs As New ADODB.Recordset

        F_CambioUn = 1
        If IsNothing.IsNt(data) Or Not IsDate(data) Then
            GoTo fine1
        End If

        sql = "Select * from cambiun"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " isoValuta  like 'eur%'"
        sql = sql & vbCrLf & " and (inizio < " & StringaData(data)
        sql = sql & vbCrLf & " or inizio = " & StringaData(data)
        sql = sql & vbCrLf & " )"
        sql = sql & vbCrLf & " order by inizio desc"
        With rs
            .Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("Tasso").Value) Then

                    F_CambioUn = FormatNumber(.Fields("Tasso").Value, 6)
                End If
            End If
            .Close()
        End With
fine1:
    End Function


End Module
