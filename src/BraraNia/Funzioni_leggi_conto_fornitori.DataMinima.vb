' Reads single values through the connection cn: account ids kept under fixed row ids of
' TabellaContiUtili, the company payment id and bank details, the earliest or latest dates in
' partitadoppia, and the classification of one account in conti. Each function opens its own ADODB
' recordset, reads only the first row and closes it. When there is no row, or IsNt flags the
' value, the function returns a preset default. The date functions compare datatransazione with
' DataReport and keep the earlier one, or the later one for the maximum. Id_Progetto, Id_conto and
' Id_gruppoMastro narrow the search when they are set, and the functions fall back to 1 January of
' the current year, to 1 January 2000 or to F_DataEsercizio. The classification functions test
' Idmastro and the IdGruppi prefix of the account passed in.
Partial Module Funzioni_leggi_conto_fornitori

    ''' <summary>
    ''' Returns the idconto stored in TabellaContiUtili row 25, or 0 when the row is missing or IsNt
    ''' flags its idconto, so callers can test for 0.
    ''' </summary>
    Function Id_ContoInteressi() As Double

        Id_ContoInteressi = 0

        Dim C_rs As ADODB.Recordset
        C_rs = New ADODB.Recordset

        ' The row id alone picks the entry; the neighbouring functions differ only in this id (22,
        ' 23, 24, 25).
        C_rs.Open("SELECT  * From TabellaContiUtili where id = 25 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not C_rs.EOF Then
            C_rs.MoveFirst()
            ' The field is read twice, once for the IsNt test and once for the assignment, so the
            ' assignment runs only on a value IsNt accepts.
            If Not IsNt(C_rs.Fields("idconto").Value) Then
                Id_ContoInteressi = C_rs.Fields("idconto").Value
            End If
        End If

        C_rs.Close()

    End Function

    ''' <summary>
    ''' Same lookup as Id_ContoInteressi but for row 22; the result is 0 when the row or its idconto
    ''' is absent.
    ''' </summary>
    Function Id_ContoSpeseCC() As Double

        Id_ContoSpeseCC = 0

        Dim C_rs As ADODB.Recordset
        C_rs = New ADODB.Recordset

        C_rs.Open("SELECT  * From TabellaContiUtili where id = 22 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not C_rs.EOF Then
            C_rs.MoveFirst()
            If Not IsNt(C_rs.Fields("idconto").Value) Then
                Id_ContoSpeseCC = C_rs.Fields("idconto").Value
            End If
        End If

        C_rs.Close()

    End Function

    ''' <summary>
    ''' Unlike the account lookups, the default here is 1, so a missing or flagged IDPagamento still
    ''' yields payment id 1 rather than 0.
    ''' </summary>
    Function Id_PagamentoAzienda() As Double

        Id_PagamentoAzienda = 1

        Dim C_rs As ADODB.Recordset
        C_rs = New ADODB.Recordset

        ' No WHERE clause: the first row of datiazienda is taken as the company record.
        C_rs.Open("SELECT  idpagamento from datiazienda ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not C_rs.EOF Then
            C_rs.MoveFirst()
            If Not IsNt(C_rs.Fields("IDPagamento").Value) Then
                Id_PagamentoAzienda = C_rs.Fields("IDPagamento").Value
            End If
        End If

        C_rs.Close()

    End Function

    ''' <summary>
    ''' Row 23 of TabellaContiUtili; the result is 0 when the row or its idconto is absent.
    ''' </summary>
    Function Id_ContoSpeseIncasso() As Double

        Id_ContoSpeseIncasso = 0

        Dim C_rs As ADODB.Recordset
        C_rs = New ADODB.Recordset

        C_rs.Open("SELECT  * From TabellaContiUtili where id = 23 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not C_rs.EOF Then
            C_rs.MoveFirst()
            If Not IsNt(C_rs.Fields("idconto").Value) Then
                Id_ContoSpeseIncasso = C_rs.Fields("idconto").Value
            End If
        End If

        C_rs.Close()

    End Function

    ''' <summary>
    ''' Row 24 of TabellaContiUtili; the result is 0 when the row or its idconto is absent.
    ''' </summary>
    Function Id_ContoSpeseInsolute() As Double

        Id_ContoSpeseInsolute = 0

        Dim C_rs As ADODB.Recordset
        C_rs = New ADODB.Recordset

        C_rs.Open("SELECT  * From TabellaContiUtili where id = 24 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not C_rs.EOF Then
            C_rs.MoveFirst()
            If Not IsNt(C_rs.Fields("idconto").Value) Then
                Id_ContoSpeseInsolute = C_rs.Fields("idconto").Value
            End If
        End If

        C_rs.Close()

    End Function

    ''' <summary>
    ''' Returns the earliest of the minimum transaction date and the minimum report date for
    ''' Id_Progetto. The early exit leaves the Date result at its default value, and that exit skips
    ''' the current-year fallback.
    ''' </summary>
    Function DataMinProgetto() As Date

        Dim C_rs As ADODB.Recordset

        C_rs = New ADODB.Recordset

        Dim C_Testo As String
        If IsNt(Id_Progetto) Then
            Exit Function
        End If

        ' MIN over the whole project returns one row even when nothing matches, so the fields then
        ' come back empty and the EOF test alone does not catch an empty project.
        C_Testo = "Select min(datatransazione) as DataRegistrazione, min(DataReport) as DataReport from partitadoppia where idprogettorendiconto=" & Id_Progetto

        C_rs.Open(C_Testo, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not C_rs.EOF Then
            If Not IsNt(C_rs.Fields("DataRegistrazione").Value) Then
                DataMinProgetto = C_rs.Fields("DataRegistrazione").Value
            End If
            If Not IsNt(C_rs.Fields("DataReport").Value) Then
                ' A report date replaces the registration date only when it is strictly earlier or
                ' no registration date exists. For example, a report date in February and a
                ' registration date in March give the February date.
                If IsNt(C_rs.Fields("DataRegistrazione").Value) OrElse CDate(C_rs.Fields("DataReport").Value) < CDate(C_rs.Fields("DataRegistrazione").Value) Then
                    DataMinProgetto = C_rs.Fields("DataReport").Value
                End If
            End If
        End If

        C_rs.Close()

        If IsNt(Id_Progetto) Then
            GoTo errore
        End If

        ' Reads the same minimum pair again. Its accepted values replace those set above, and only
        ' afterwards is the current-year fallback applied.
        C_Testo = "Select min(datatransazione) as DataRegistrazione, min(DataReport) as DataReport from partitadoppia where idprogettorendiconto = " & Id_Progetto

        C_rs.Open(C_Testo, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not C_rs.EOF Then
            If Not IsNt(C_rs.Fields("DataRegistrazione").Value) Then
                DataMinProgetto = C_rs.Fields("DataRegistrazione").Value
            End If
            If Not IsNt(C_rs.Fields("DataReport").Value) Then
                If IsNt(C_rs.Fields("DataRegistrazione").Value) OrElse CDate(C_rs.Fields("DataReport").Value) < CDate(C_rs.Fields("DataRegistrazione").Value) Then
                    DataMinProgetto = C_rs.Fields("DataReport").Value
                End If
            End If
        End If

        C_rs.Close()

        ' For example, when both minimums are flagged and the current year is Y, the result
        ' becomes 1 January of Y.
        If IsNt(DataMinProgetto) Then

            DataMinProgetto = DateSerial(Year(Today), 1, 1)

        End If

' Target of the jump above; reaching it leaves whatever date has already been assigned.
errore:

    End Function

    ''' <summary>
    ''' Returns the earlier of the project's first transaction date and its first report date.
    ''' Without a project it delegates to F_DataEsercizio, and it falls back to 1 January of the
    ''' current year when nothing is found or a query fails.
    ''' </summary>
    Function DataMinimaProgetto() As Date

        If (IsNt(Id_Progetto)) Then
            DataMinimaProgetto = F_DataEsercizio()

            Exit Function
        End If

        Dim C_rs As ADODB.Recordset
        Dim C_Testo As String

        C_rs = New ADODB.Recordset

        ' From here on, any runtime error jumps to errore, which still guarantees a date in place
        ' of a raised error.
        On Error GoTo errore

        C_Testo = ("Select min(datatransazione) as DataRegistrazione from partitadoppia where idprogettorendiconto = " & Id_Progetto)

        C_rs.Open(C_Testo, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not C_rs.EOF Then
            If Not IsNt(C_rs.Fields("DataRegistrazione").Value) Then
                DataMinimaProgetto = C_rs.Fields("DataRegistrazione").Value
            End If
        End If

        C_rs.Close()

        ' The report minimum runs as a separate query and is compared against the value already
        ' held in the result, not against a field of the same row.
        C_Testo = ("Select min(DataReport) as DataReport from partitadoppia where idprogettorendiconto = " & Id_Progetto)

        C_rs.Open(C_Testo, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not C_rs.EOF Then
            If Not IsNt(C_rs.Fields("DataReport").Value) Then

                ' OrElse skips the comparison when no registration date was stored, so the report
                ' date is taken as is.
                If IsNt(DataMinimaProgetto) OrElse CDate(C_rs.Fields("DataReport").Value) < DataMinimaProgetto Then
                    DataMinimaProgetto = C_rs.Fields("DataReport").Value
                End If
            End If
        End If

        C_rs.Close()

        If IsNt(DataMinimaProgetto) Then

            DataMinimaProgetto = DateSerial(Year(Today), 1, 1)

        End If

        ' Stops the success path from falling into the error handler below.
        Exit Function
errore:

        ' A date assigned before the failure is kept; only an unset result gets the current-year
        ' default.
        If IsNt(DataMinimaProgetto) Then

            DataMinimaProgetto = DateSerial(Year(Today), 1, 1)

        End If

    End Function

    ''' <summary>
    ''' Returns the later of the project's last transaction date and its last report date, or
    ''' F_DataEsercizio when there is no project, no date or an error.
    ''' </summary>
    Function DataMaxProgetto() As Date

        If (IsNt(Id_Progetto)) Then
            DataMaxProgetto = F_DataEsercizio()

            Exit Function

        End If

        Dim C_rs As ADODB.Recordset
        Dim C_Testo As String

        C_rs = New ADODB.Recordset

        On Error GoTo errore

        C_Testo = ("Select datatransazione as DataRegistrazione from partitadoppia where idprogettorendiconto = " & Id_Progetto)
        ' Descending order puts the largest date first, so reading only the first row yields the
        ' maximum without using MAX.
        C_Testo = C_Testo & " order by datatransazione desc"

        C_rs.Open(C_Testo, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not C_rs.EOF Then
            If Not IsNt(C_rs.Fields("DataRegistrazione").Value) Then
                DataMaxProgetto = C_rs.Fields("DataRegistrazione").Value
            End If
        End If

        C_rs.Close()

        C_Testo = ("Select DataReport from partitadoppia where idprogettorendiconto = " & Id_Progetto)
        C_Testo = C_Testo & " order by DataReport desc"

        C_rs.Open(C_Testo, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not C_rs.EOF Then
            If Not IsNt(C_rs.Fields("DataReport").Value) Then

                ' The report date wins only when it is strictly later than the date already
                ' chosen; equal dates keep the transaction date.
                If CDate(C_rs.Fields("DataReport").Value) > DataMaxProgetto Then
                    DataMaxProgetto = C_rs.Fields("DataReport").Value
                End If
            End If
        End If

        C_rs.Close()

        If IsNt(DataMaxProgetto) Then

            DataMaxProgetto = F_DataEsercizio()

        End If

        Exit Function
errore:
        ' On any error the result is replaced entirely, discarding any date found before the
        ' failure.
        DataMaxProgetto = F_DataEsercizio()

        Exit Function

    End Function

    ''' <summary>
    ''' Earliest transaction or report date over all of partitadoppia, with no project or account
    ''' filter; 1 January 2000 is the fixed fallback.
    ''' </summary>
    Function DataMinima() As Date

        Dim C_rs As ADODB.Recordset
        Dim C_Testo As String

        C_rs = New ADODB.Recordset

        C_Testo = "Select min(datatransazione) as DataRegistrazione, min(DataReport) as DataReport from partitadoppia "

        C_rs.Open(C_Testo, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not C_rs.EOF Then
            If Not IsNt(C_rs.Fields("DataRegistrazione").Value) Then
                DataMinima = C_rs.Fields("DataRegistrazione").Value
            End If
            If Not IsNt(C_rs.Fields("DataReport").Value) Then
                ' Unlike the project functions, this compares the raw field values without CDate,
                ' so the comparison relies on the provider returning date-typed values.
                If IsNt(C_rs.Fields("DataRegistrazione").Value) OrElse C_rs.Fields("DataReport").Value < C_rs.Fields("DataRegistrazione").Value Then
                    DataMinima = C_rs.Fields("DataReport").Value
                End If
            End If
        End If

        C_rs.Close()

        If IsNt(DataMinima) Then

            DataMinima = DateSerial(2000, 1, 1)

        End If

    End Function

    ''' <summary>
    ''' Earliest date for the account Id_conto, restricted to Id_Progetto when one is set. Without
    ''' an account it exits with the Date default, and it skips the current-year fallback.
    ''' </summary>
    Function DataMinimaConto() As Date

        If IsNt(Id_conto) Then
            Exit Function
        End If

        Dim C_rs As ADODB.Recordset
        Dim C_Testo As String

        C_rs = New ADODB.Recordset

        C_Testo = "Select min(datatransazione) as DataRegistrazione, min(DataReport) as DataReport from partitadoppia where idconto = " & Id_conto

        If Not IsNt(Id_Progetto) Then
            ' The project filter is appended with AND, so the query keeps matching the account and
            ' adds the project condition.
            C_Testo = C_Testo & " and idprogettorendiconto = " & Id_Progetto
        End If

        C_rs.Open(C_Testo, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not C_rs.EOF Then
            If Not IsNt(C_rs.Fields("DataRegistrazione").Value) Then
                DataMinimaConto = C_rs.Fields("DataRegistrazione").Value
            End If
            If Not IsNt(C_rs.Fields("DataReport").Value) Then
                If IsNt(C_rs.Fields("DataRegistrazione").Value) OrElse C_rs.Fields("DataReport").Value < C_rs.Fields("DataRegistrazione").Value Then
                    DataMinimaConto = C_rs.Fields("DataReport").Value
                End If
            End If
        End If

        C_rs.Close()

        If IsNt(DataMinimaConto) Then

            DataMinimaConto = DateSerial(Year(Today), 1, 1)

        End If

    End Function

    ''' <summary>
    ''' When F_DataBilancio gives a date, that date is returned and no query runs. Otherwise the
    ''' global minimum is computed first and then refined by group.
    ''' </summary>
    Function DataMinimaGruppo() As Date

        Dim C_rs As ADODB.Recordset
        Dim C_Testo As String

        C_rs = New ADODB.Recordset

        If Not IsNt(F_DataBilancio()) Then
            DataMinimaGruppo = F_DataBilancio()
        Else
            C_Testo = "Select min(datatransazione) as DataRegistrazione, min(DataReport) as DataReport from partitadoppia "

            C_rs.Open(C_Testo, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If Not C_rs.EOF Then
                If Not IsNt(C_rs.Fields("DataRegistrazione").Value) Then
                    DataMinimaGruppo = C_rs.Fields("DataRegistrazione").Value
                End If
                If Not IsNt(C_rs.Fields("DataReport").Value) Then
                    If IsNt(C_rs.Fields("DataRegistrazione").Value) OrElse CDate(C_rs.Fields("DataReport").Value) < CDate(C_rs.Fields("DataRegistrazione").Value) Then
                        DataMinimaGruppo = C_rs.Fields("DataReport").Value
                    End If
                End If
            End If

            C_rs.Close()

            ' With no group set, the global minimum from the first query is kept as the result,
            ' and the current-year fallback is skipped.
            If IsNt(Id_gruppoMastro) Then
                GoTo errore
            End If

            ' The group query can narrow to the project as well. Its accepted values overwrite the
            ' global minimum, and when the group has no dates the global value stays.
            C_Testo = "Select min(datatransazione) as DataRegistrazione, min(DataReport) as DataReport from partitadoppia where idgruppo = " & Id_gruppoMastro

            If Not IsNt(Id_Progetto) Then
                C_Testo = C_Testo & " and idprogettorendiconto = " & Id_Progetto

            End If

            C_rs.Open(C_Testo, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If Not C_rs.EOF Then
                If Not IsNt(C_rs.Fields("DataRegistrazione").Value) Then
                    DataMinimaGruppo = C_rs.Fields("DataRegistrazione").Value
                End If
                If Not IsNt(C_rs.Fields("DataReport").Value) Then
                    If IsNt(C_rs.Fields("DataRegistrazione").Value) OrElse CDate(C_rs.Fields("DataReport").Value) < CDate(C_rs.Fields("DataRegistrazione").Value) Then
                        DataMinimaGruppo = C_rs.Fields("DataReport").Value
                    End If
                End If
            End If

            C_rs.Close()

            If IsNt(DataMinimaGruppo) Then

                DataMinimaGruppo = DateSerial(Year(Today), 1, 1)

            End If
        End If

errore:

    End Function

    ''' <summary>
    ''' Builds a one-line bank description from the first datiazienda row. An example shape is
    ''' "holder c/o bank ABI a CAB b c/c account-cin".
    ''' </summary>
    Public Function LeggiBanca() As String

        ' Errors are not raised to callers; a failing field read skips to the next statement.
        On Error Resume Next

        Dim c_rs As ADODB.Recordset
        c_rs = New ADODB.Recordset
        ' Opening by table name alone loads the whole table, and only its first row is used.
        c_rs.Open("datiazienda", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If c_rs.EOF Then
            LeggiBanca = ""
        Else
            LeggiBanca = c_rs.Fields("Intestatario").Value & " c/o " & c_rs.Fields("Banca").Value & " ABI " & c_rs.Fields("Abi").Value & " CAB " & c_rs.Fields("Cab").Value & " c/c " & c_rs.Fields("ccorrente").Value & "-" & c_rs.Fields("Cin").Value

        End If

        c_rs.Close()

    End Function

    ''' <summary>
    ''' True only when the account's Idmastro is 3 and its IdGruppi matches the Like pattern
    ''' "C.IV*", meaning it starts with "C.IV". For example, an account with group "C.IV.1" under
    ''' mastro 3 gives True.
    ''' </summary>
    Function F_Finanziario(ByRef C_Conto) As Boolean

        Dim c_rs As ADODB.Recordset

        F_Finanziario = False

        On Error Resume Next

        ' Returns False at once when IsNt flags the account id, so no query runs.
        If IsNt(C_Conto) Then

            Exit Function

        End If

        c_rs = New ADODB.Recordset

        c_rs.Open("select * from conti where idconto = " & C_Conto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not c_rs.EOF Then
            ' IdGruppi is checked with IsNt before the Like match; an account without a group
            ' stays False.
            If Not IsNt(c_rs.Fields("IdGruppi").Value) Then
                If (c_rs.Fields("Idmastro").Value = 3 And c_rs.Fields("IdGruppi").Value Like "C.IV*") Then
                    F_Finanziario = True
                End If
            End If
        End If

        c_rs.Close()

    End Function

    ''' <summary>
    ''' Counts the rows of DonazioniAperte. The result depends on IsNt applied to the count, not on
    ''' comparing the count with zero.
    ''' </summary>
    Function F_EsisteSAD() As Boolean

        Dim c_rs As ADODB.Recordset
        c_rs = New ADODB.Recordset
        F_EsisteSAD = False

        On Error Resume Next

        c_rs.Open("SELECT COUNT(idAutonumber) AS NumeroR FROM  DonazioniAperte", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not c_rs.EOF Then
            If Not IsNt(c_rs.Fields("NumeroR").Value) Then
                F_EsisteSAD = True
            End If
        End If

        c_rs.Close()

    End Function

    ''' <summary>
    ''' True when the account's Idmastro is 1 or 4; any other mastro, a missing account or a flagged
    ''' id returns False.
    ''' </summary>
    Function F_Economico(ByRef C_Conto) As Boolean

        Dim c_rs As ADODB.Recordset

        F_Economico = False

        On Error Resume Next

        If IsNt(C_Conto) Then

            Exit Function

        End If

        c_rs = New ADODB.Recordset

        c_rs.Open("select idmastro from conti where idconto = " & C_Conto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not c_rs.EOF Then
            If Not IsNt(c_rs.Fields("Idmastro").Value) Then
                If (c_rs.Fields("Idmastro").Value = 1 Or c_rs.Fields("Idmastro").Value = 4) Then
                    F_Economico = True
                End If
            End If
        End If

        c_rs.Close()

    End Function

    ''' <summary>
    ''' Narrower test than F_Economico: only Idmastro 4 gives True, so every account passing this
    ''' also passes F_Economico.
    ''' </summary>
    Function F_EconomicoCosto(ByRef C_Conto) As Boolean

        Dim c_rs As ADODB.Recordset

        F_EconomicoCosto = False

        On Error Resume Next

        If IsNt(C_Conto) Then

            Exit Function

        End If

        c_rs = New ADODB.Recordset

        c_rs.Open("select idmastro from conti where idconto = " & C_Conto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not c_rs.EOF Then
            If Not IsNt(c_rs.Fields("Idmastro").Value) Then
                If (c_rs.Fields("Idmastro").Value = 4) Then
                    F_EconomicoCosto = True
                End If
            End If
        End If

        c_rs.Close()

    End Function

    ''' <summary>
    ''' True for mastro 3 with IdGruppi starting "C." or mastro 2 with IdGruppi starting "D.". Since
    ''' "C.IV" starts with "C.", every account accepted by F_Finanziario is accepted here too.
    ''' </summary>
    Function F_DebitoFin(ByRef C_Conto) As Boolean

        Dim c_rs As ADODB.Recordset

        F_DebitoFin = False

        On Error Resume Next

        If IsNt(C_Conto) Then
            Exit Function
        End If

        c_rs = New ADODB.Recordset

        c_rs.Open("select * from conti where idconto = " & C_Conto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not c_rs.EOF Then
            If Not IsNt(c_rs.Fields("Idmastro").Value) Then
                If (c_rs.Fields("Idmastro").Value = 3 And c_rs.Fields("IdGruppi").Value Like "C.*") Then
                    F_DebitoFin = True
                End If

                ' Each of the two tests can only set True, so their order does not matter and a
                ' match by either is enough.
                If (c_rs.Fields("Idmastro").Value = 2 And c_rs.Fields("IdGruppi").Value Like "D.*") Then
                    F_DebitoFin = True
                End If

            End If
        End If

        c_rs.Close()

    End Function

End Module
