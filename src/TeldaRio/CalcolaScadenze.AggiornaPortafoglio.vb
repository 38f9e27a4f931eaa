' Keeps the clientiriba portfolio in step with a deadline row passed in as an ADODB recordset.
' Aggiorna_Portafoglio looks up the portfolio row linked to the deadline's id. A row without a
' Datapresentazione is created or overwritten from the deadline. A row that already has one is
' left as it is, and the difference in amount goes to SostituisciPortafoglio, which spreads it
' over the supplier's later unpresented rows, earliest first, or books it as a negative row with a
' matching clientiincassi entry when none remain. ControllaRibaDef only reads, leaving in
' Controllo whether the linked row is marked presentata.
Imports ADODB
Module CalcolaScadenze

    ''' <summary>
    ''' Reset to False on each ControllaRibaDef call and set True only when the linked clientiriba
    ''' row exists with presentata True.
    ''' </summary>
    Private Controllo As Boolean
    ''' <summary>
    ''' Cut-off for the replacement search, rebuilt on each loop pass as the scadenza date less ten
    ''' days.
    ''' </summary>
    Private DataEmissione As Date

    ''' <summary>
    ''' Differenza is passed by reference and reaches zero when the loop ends normally; Rcdz is the
    ''' incoming deadline row and supplies supplier, dates and rate numbers.
    ''' </summary>
    Private Sub SostituisciPortafoglio(ByRef DataScadenza As Date, ByRef Rcdz As ADODB.Recordset, ByRef Differenza As Decimal, ByRef NumeroFattura As String)

        Dim Rrcdz As New Recordset
        Dim rsC As New Recordset

        On Error GoTo vbErrHandler

        ' Each pass reopens the query, so rows zeroed and flagged in an earlier pass drop out.
        ' Example: Differenza 150 with rows of 100 and 80 zeroes the first, leaving 50, then cuts
        ' the second to 30. Zero or negative Differenza does nothing.
        Do While Differenza > 0



            sqlS = " select "
            sqlS = sqlS & " * from clientiriba"
            sqlS = sqlS & " where"
            ' DateSerial rolls a day below 1 back into the previous month, so 5 March 2024 gives
            ' 24 February 2024.
            DataEmissione = DateSerial(Year(DataScadenza), Month(DataScadenza), DateAndTime.Day(DataScadenza) - 10)
            sqlS = sqlS & " Presentata =0"
            sqlS = sqlS & " and "
            sqlS = sqlS & " idfornitore=" & Rcdz.Fields("idFornitore").Value
            sqlS = sqlS & " and "
            sqlS = sqlS & " importopagamento>0"
            sqlS = sqlS & " and "
            sqlS = sqlS & " DataScadenza>" & StringaData(DataEmissione)
            sqlS = sqlS & " order by DataScadenza"


            Rrcdz.Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

            With Rrcdz

                On Error GoTo vbErrHandler

                ' With no later unpresented row left, the whole remainder is booked as one new
                ' negative row, which ends the loop.
                If .EOF Then

                    .AddNew()
                    On Error GoTo vbErrHandler
                    .Fields("ImportoPagamento").Value = Differenza * -1
                    Differenza = 0
                    .Fields("IdScadenziario").Value = Rcdz.Fields("id").Value
                    .Fields("DataScadenza").Value = Rcdz.Fields("DataPagamento").Value
                    .Fields("DataFattura").Value = Rcdz.Fields("iddata").Value
                    .Fields("DataEmissione").Value = Rcdz.Fields("iddata").Value
                    .Fields("NrRate").Value = Rcdz.Fields("NrRate").Value
                    .Fields("idFornitore").Value = Rcdz.Fields("idFornitore").Value
                    .Fields("RataNr").Value = Rcdz.Fields("RataNr").Value
                    .Fields("IdBanca").Value = 0
                    .Fields("NumeroFattura").Value = NumeroFattura
                    .Fields("Note").Value = "Scadenza F." & NumeroFattura

                    sqlS = "select * from clientiincassi "

                    ' Errors while writing the matching collection entry are skipped, so the
                    ' portfolio row is still saved below.
                    On Error Resume Next

                    rsC.Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

                    rsC.AddNew()
                    rsC.Fields("DataPagamento").Value = Rcdz.Fields("DataPagamento").Value
                    rsC.Fields("iddata").Value = Rcdz.Fields("DataPagamento").Value
                    rsC.Fields("idDebito").Value = Rcdz.Fields("idDebito").Value
                    rsC.Fields("idFornitore").Value = Rrcdz.Fields("idFornitore").Value
                    ' NrRate and RataNr both take the rate count read from Rrcdz plus one.
                    rsC.Fields("NrRate").Value = Rrcdz.Fields("NrRate").Value + 1
                    rsC.Fields("RataNr").Value = Rrcdz.Fields("NrRate").Value + 1
                    rsC.Fields("Note").Value = "Riba Stornata  "
                    rsC.Fields("IDPagamento").Value = Rcdz.Fields("IDPagamento").Value
                    rsC.Fields("ImportoPagato").Value = .Fields("ImportoPagamento").Value
                    rsC.Fields("ImportoPagamento").Value = .Fields("ImportoPagamento").Value
                    rsC.Fields("DataPagato").Value = Rcdz.Fields("DataPagamento").Value
                    rsC.Update()
                    rsC.Close()

                Else

                    ' Rows are ordered by DataScadenza, so the earliest later deadline absorbs the
                    ' difference first.
                    .MoveFirst()

                    On Error GoTo vbErrHandler

                    If .Fields("ImportoPagamento").Value > Differenza Then
                        .Fields("ImportoPagamento").Value = .Fields("ImportoPagamento").Value - Differenza
                        Differenza = 0
                    Else
                        Differenza -= .Fields("ImportoPagamento").Value
                        .Fields("ImportoPagamento").Value = 0
                        ' A fully consumed row is flagged presented so the next pass's query
                        ' leaves it out.
                        .Fields("presentata").Value = True
                    End If

                    ' The collection entry whose id equals this row's IdScadenziario gets the
                    ' row's reduced amount as ImportoPagato.
                    sqlS = "select * from clientiincassi where id = " & .Fields("IdScadenziario").Value

                    On Error Resume Next

                    rsC.Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

                    If Not rsC.EOF Then
                        rsC.Fields("ImportoPagato").Value = .Fields("ImportoPagamento").Value
                    End If


                    rsC.Update()
                    rsC.Close()

                End If

                .Update()
                .Close()

            End With

        Loop

        Rrcdz.Close()

        Exit Sub

' Any error resumes at the following statement, so a failing step is skipped rather than stopping
' the loop.
vbErrHandler:

        Resume Next

    End Sub

    ''' <summary>
    ''' Negative amounts and ones IsNt flags are ignored; NumeroFattura feeds both the NumeroFattura
    ''' field and the note.
    ''' </summary>
    Public Sub Aggiorna_Portafoglio(ByRef rrcdz As ADODB.Recordset, Optional ByRef NumeroFattura As String = "")

        If IsNt(rrcdz.Fields("ImportoPagamento").Value) OrElse rrcdz.Fields("ImportoPagamento").Value < 0 Then Exit Sub

        Dim Id As Integer

        On Error GoTo vbErrHandler

        If Not IsNt(rrcdz.Fields("id").Value) Then
            Id = rrcdz.Fields("id").Value
        End If

        If IsNt(Id) Then Exit Sub

        Dim Rcdz As New Recordset

        sqlS = " select "
        sqlS = sqlS & " * from clientiriba"
        sqlS = sqlS & " where"
        sqlS = sqlS & " IdScadenziario = " & Id

        Dim differ As Decimal
        Rcdz.Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        With Rcdz

            ' A missing portfolio row is started with AddNew and filled by the assignments below.
            If .EOF Then
                .AddNew()
            Else
                .MoveFirst()
            End If

            ' A row already carrying Datapresentazione is not overwritten. Only stored minus new
            ' amount is spread: stored 500 and new 400 gives 100 to take off later rows, while a
            ' larger new amount gives a negative difference that SostituisciPortafoglio ignores.
            If Not IsNt(.Fields("Datapresentazione").Value) Then
                differ = .Fields("ImportoPagamento").Value - rrcdz.Fields("ImportoPagamento").Value
                If Not IsNt(differ) Then
                    SostituisciPortafoglio(.Fields("DataScadenza").Value, rrcdz, differ, NumeroFattura)
                End If


                .Close()
                Exit Sub
            End If

            ' A row not yet presented is rewritten from the deadline and kept unpresented, so
            ' repeated calls just refresh it.
            .Fields("IdScadenziario").Value = rrcdz.Fields("id").Value
            .Fields("DataScadenza").Value = rrcdz.Fields("DataPagamento").Value
            .Fields("DataFattura").Value = rrcdz.Fields("iddata").Value
            .Fields("DataEmissione").Value = rrcdz.Fields("iddata").Value
            .Fields("NrRate").Value = rrcdz.Fields("NrRate").Value
            .Fields("idFornitore").Value = rrcdz.Fields("idFornitore").Value
            .Fields("RataNr").Value = rrcdz.Fields("RataNr").Value
            .Fields("IdBanca").Value = 0
            .Fields("NumeroFattura").Value = NumeroFattura
            .Fields("ImportoPagamento").Value = rrcdz.Fields("ImportoPagamento").Value
            .Fields("Note").Value = "Scadenza F." & NumeroFattura
            .Fields("presentata").Value = False
            .Update()
        End With

        Rcdz.Close()

        Exit Sub

vbErrHandler:

        ' Errors are shown to the user and then skipped.
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Gives its answer through Controllo rather than a return value; a missing row leaves it
    ''' False.
    ''' </summary>
    Public Sub ControllaRibaDef(ByRef rrcdz As ADODB.Recordset)

        Controllo = False

        Dim id As Double

        If Not IsNt(rrcdz.Fields("id").Value) Then
            id = rrcdz.Fields("id").Value
        End If

        If IsNt(id) Then
            Exit Sub
        End If

        Dim Rcdz As New Recordset

        sqlS = " select "
        sqlS = sqlS & " * from clientiriba"
        sqlS = sqlS & " where"
        sqlS = sqlS & " IdScadenziario = " & id

        Rcdz.Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If Not Rcdz.EOF Then
            With Rcdz
                If .Fields("presentata").Value = True Then
                    Controllo = True
                End If

            End With
        End If

        Rcdz.Close()

    End Sub


End Module
