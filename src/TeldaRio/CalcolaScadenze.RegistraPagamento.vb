''' <summary>
''' Computes debt, payment and balance totals for contacts by summing rows over the shared ADO
''' connection cn, and books payments against instalment rows. Registra_Pagamento spreads the amount
''' in ImportoDebito across the open instalments of the contact in rcTemp, earliest due date first,
''' writing one row per instalment into the table named by TabRate and a final unassigned row for
''' any excess. ScorporaRata splits instalments whose paid amount differs from their due amount into
''' a settled row and a new open row. ImportoDebito and TabRate are public and are read by
''' Registra_Pagamento, so they need values before it runs; the query methods each rebuild the
''' shared sql string.
''' </summary>
Module CalcolaScadenze


    Private IDPagamento As Double


    Private C_Contatto As Double
    ''' <summary>
    ''' Amount Registra_Pagamento distributes over instalments; its loop stops once
    ''' ProgressivoPagato reaches this value.
    ''' </summary>
    Public ImportoDebito As Decimal

    Private NomeTabella As String

    Private NomeTabellaPagamento As String
    Public DataPagamento() As Date
    Public ImportoPagamento() As Decimal
    ''' <summary>
    ''' SQL text for ScorporaRata and Registra_Pagamento, kept apart from the shared sql string the
    ''' query functions use.
    ''' </summary>
    Private sqlS As String
    ''' <summary>
    ''' Running total booked by Registra_Pagamento; module-level, so it keeps its value between
    ''' calls unless reset.
    ''' </summary>
    Private ProgressivoPagato As Double

    ''' <summary>
    ''' Amount booked on the instalment currently being processed.
    ''' </summary>
    Private ImportoRata As Decimal
    Private id As Double
    ''' <summary>
    ''' Payments table that Registra_Pagamento both reads, to total what each instalment already
    ''' received, and appends to.
    ''' </summary>
    Public TabRate As String

    ''' <summary>
    ''' Returns the sum of ImportoPagamento for one debt id in the table named by
    ''' NomeTabellaPagamento, or 0 when no row matches and the sum comes back null. The id is put
    ''' into the SQL unquoted, so it has to be numeric.
    ''' </summary>
    Function ImportiRateFattura(ByRef IdDebito) As Decimal
        Dim rs As New ADODB.Recordset
        ImportiRateFattura = 0
        sql = "SELECT  sum(importopagamento) AS pagato"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " " & NomeTabellaPagamento & " "

        sql = sql & vbCrLf & " WHERE    "
        sql = sql & vbCrLf & " iddebito =" & IdDebito
        With rs
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If IsNt(.Fields("pagato").Value) = False Then ImportiRateFattura = .Fields("pagato").Value
            End If
            .Close()
        End With

    End Function


    ''' <summary>
    ''' Returns ImportoDebito from the first row of the table named by NomeTabella for the
    ''' transaction, or 0 when the id or contact fail the IsNt check, no row matches, or that row
    ''' has no idDebito. The contact is only checked, not used in the query.
    ''' </summary>
    Public Function ImportoDebitiFattura(ByRef idtransazione As Double, ByRef C_Contatto As Double) As Decimal
        Dim rs As New ADODB.Recordset
        Dim StrRs As String

        ImportoDebitiFattura = 0

        If IsNt(idtransazione) Then
            Exit Function
        Else
            StrRs = CStr(idtransazione)
        End If

        If IsNt(C_Contatto) Then
            Exit Function
        Else
            If IsNt(StrRs) Then
                Exit Function
            End If

        End If

        sql = "SELECT *"
        sql = sql & vbCrLf & " from " & NomeTabella & " "


        sql = sql & vbCrLf & " WHERE    "
        sql = sql & vbCrLf & " idtransazione =" & idtransazione

        With rs


            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If .EOF Then
                .Close()
                Exit Function
            End If

            If IsNt(.Fields("idDebito").Value) Then
                .Close()
                Exit Function
            Else
                ' Only the first matching row counts; further rows for the same transaction are
                ' ignored.
                ImportoDebitiFattura = .Fields("ImportoDebito").Value
            End If
            .Close()
        End With

    End Function

    ''' <summary>
    ''' Two-step lookup: finds the transaction's debt row in the table from F_TabellaDebito, then
    ''' sums ImportoPagamento for that idDebito in the table from F_TabellaPagamento. Any step that
    ''' finds nothing leaves the result at 0.
    ''' </summary>
    Public Function ImportoDebitiPagati(ByRef idtransazione As Double, ByRef C_Contatto As Double) As Decimal
        Dim rs As New ADODB.Recordset
        Dim StrRs As String
        Dim IdDebito As Integer

        ImportoDebitiPagati = 0


        If IsNt(idtransazione) Then Exit Function Else StrRs = CStr(idtransazione)

        ImportoDebitiPagati = 0

        If IsNt(C_Contatto) Then
            Exit Function
        Else
            If IsNt(StrRs) Then
                Exit Function
            End If

        End If

        sql = "SELECT *"
        sql = sql & vbCrLf & " from " & F_TabellaDebito(C_Contatto) & ""


        sql = sql & vbCrLf & " WHERE    "
        sql = sql & vbCrLf & " " & F_TabellaDebito(C_Contatto) & ".idtransazione =" & idtransazione

        With rs


            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If .EOF Then
                .Close()
                Exit Function
            End If

            If IsNt(.Fields("idDebito").Value) Then
                .Close()
                Exit Function
            Else
                IdDebito = .Fields("idDebito").Value
                ' Closed here so the same Recordset object can be reopened for the sum query
                ' below.
                .Close()
                sql = "SELECT "
                sql = sql & vbCrLf & " SUM(ImportoPagamento) AS Pagato"

                sql = sql & vbCrLf & " FROM "
                sql = sql & F_TabellaPagamento(C_Contatto) & ""

                sql = sql & vbCrLf & " WHERE    "
                sql = sql & vbCrLf & " iddebito =" & IdDebito
                ' Zero and null amounts are excluded; if nothing remains the sum is null and the
                ' function returns 0.
                sql = sql & vbCrLf & " AND not(ImportoPagamento = 0 or ImportoPagamento is null)  "

                With rs
                    .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    If .EOF = False Then
                        If IsNt(.Fields("pagato").Value) = False Then ImportoDebitiPagati = .Fields("pagato").Value
                    End If
                    .Close()

                End With
            End If
        End With

    End Function


    ''' <summary>
    ''' Adds the sum of ImportoPagamento in fornitoripagamenti to the sum of ImportoPagato in
    ''' fornitoriratepagamenti for VariabiliComuni.Id_Cliente. For example sums of 1,000 and 250
    ''' give 1,250; a null sum adds nothing.
    ''' </summary>
    Function SaldoScadFornitori() As Decimal
        Dim rs1 As ADODB.Recordset
        Dim rs2 As ADODB.Recordset

        SaldoScadFornitori = 0

        If IsNt(VariabiliComuni.Id_Cliente) Then Exit Function
        sql = "SELECT "
        sql = sql & vbCrLf & " SUM(fornitoripagamenti.ImportoPagamento) AS Pagato"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " fornitoripagamenti "
        sql = sql & vbCrLf & " WHERE    "
        sql = sql & vbCrLf & " fornitoripagamenti.idfornitore =" & VariabiliComuni.Id_Cliente
        rs1 = New ADODB.Recordset
        With rs1
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("pagato").Value) = False Then SaldoScadFornitori = .Fields("pagato").Value
            End If
            .Close()
        End With
        sql = "SELECT "
        sql = sql & vbCrLf & " SUM(ImportoPagato) AS Pagato"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " fornitoriratepagamenti "
        sql = sql & vbCrLf & " WHERE    "
        sql = sql & vbCrLf & " idfornitore =" & VariabiliComuni.Id_Cliente
        ' rs2 refers to the same Recordset object as rs1, already closed above, so the second
        ' query reopens that object.
        rs2 = rs1
        With rs2
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("pagato").Value) = False Then SaldoScadFornitori = SaldoScadFornitori + .Fields("pagato").Value
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Same two sums for customers, over Clientiincassi and clientirateincassi, matching Id_Cliente
    ''' against their idfornitore column.
    ''' </summary>
    Function SaldoScadClienti() As Decimal
        Dim rs1 As ADODB.Recordset
        Dim rs2 As ADODB.Recordset

        SaldoScadClienti = 0

        If IsNt(Id_Cliente) Then Exit Function
        sql = "SELECT "
        sql = sql & vbCrLf & " SUM(Clientiincassi.ImportoPagamento) AS Pagato"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " Clientiincassi "
        sql = sql & vbCrLf & " WHERE    "
        sql = sql & vbCrLf & " Clientiincassi.idfornitore =" & Id_Cliente
        ' Rows with riba = 1 are left out of the first sum; under SQL null logic rows whose riba
        ' is null are left out as well.
        sql = sql & vbCrLf & " and not    "
        sql = sql & vbCrLf & " riba = 1"

        rs1 = New ADODB.Recordset
        With rs1
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("pagato").Value) = False Then SaldoScadClienti = .Fields("pagato").Value
            End If
            .Close()
        End With


        sql = "SELECT "
        sql = sql & vbCrLf & " SUM(ImportoPagato) AS Pagato"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " clientirateincassi "
        sql = sql & vbCrLf & " WHERE    "
        sql = sql & vbCrLf & " idfornitore =" & Id_Cliente
        rs2 = rs1
        With rs2
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("pagato").Value) = False Then SaldoScadClienti = SaldoScadClienti + .Fields("pagato").Value
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Uses the contact and transaction from Rcdz and the table named by the NomeTabella parameter,
    ''' which hides the module field of the same name. Rows whose paid amount is non-zero and
    ''' differs from the due amount are split, oldest first: the due amount becomes what was paid
    ''' and a new row carries the difference. The shared recordset rrcd1 has to be closed on entry
    ''' for the Open to succeed.
    ''' </summary>
    Public Sub ScorporaRata(ByRef Rcdz As ADODB.Recordset, ByRef NomeTabella As String)
        Dim Ricalcolato As Decimal
        Dim rsappoggio As ADODB.Recordset
        'CHIUDI LA RATA E SPEZZALA 

        Ricalcolato = 0
        sqlS = "select "
        sqlS = sqlS & " * "
        sqlS = sqlS & " from "
        sqlS = sqlS & NomeTabella
        sqlS = sqlS & " where"
        sqlS = sqlS & " idfornitore = " & Rcdz.Fields("idContatto").Value
        sqlS = sqlS & " and (importopagato < importopagamento or importopagato > importopagamento) "
        sqlS = sqlS & " and idtransazione = " & Rcdz.Fields("idtransazione").Value
        sqlS = sqlS & " and not (importopagato=0 or importopagato is null)"
        sqlS = sqlS & " Order by "
        sqlS = sqlS & " DataPagamento, "
        sqlS = sqlS & " iddata, "
        sqlS = sqlS & " datapagato"

        ' This Open runs before the handler is set, so a failure here goes to the caller with
        ' nothing to clean up.
        rrcd1.Open(sqlS, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' From here a failing statement closes the recordsets and the error goes back to the caller.
        On Error GoTo ErroreScorpora
        rsappoggio = New ADODB.Recordset
        With rrcd1
            Do While rrcd1.EOF = False
                ' Must be taken before ImportoPagamento is overwritten below.
                Ricalcolato = .Fields("ImportoPagamento").Value - .Fields("ImportoPagato").Value

                ' A zero difference adds no new row but still runs the update below.
                If Ricalcolato = 0 Then
                Else
                    ' This query only gives rsappoggio an open, updatable cursor on the table for
                    ' AddNew; its rows are never read.
                    sqlS = "select "
                    sqlS = sqlS & " * "
                    sqlS = sqlS & " from "
                    sqlS = sqlS & NomeTabella
                    sqlS = sqlS & " where"
                    sqlS = sqlS & " idfornitore = " & Rcdz.Fields("idContatto").Value
                    sqlS = sqlS & " and idtransazione = " & Rcdz.Fields("idtransazione").Value


                    rsappoggio.Open(sqlS, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    rsappoggio.AddNew()
                    rsappoggio.Fields("idDebito").Value = .Fields("idDebito").Value
                    rsappoggio.Fields("idFornitore").Value = Rcdz.Fields("idContatto").Value
                    ' NrRate and RataNr both take the original row's NrRate plus one.
                    rsappoggio.Fields("NrRate").Value = .Fields("NrRate").Value + 1
                    rsappoggio.Fields("RataNr").Value = .Fields("NrRate").Value + 1
                    rsappoggio.Fields("iddata").Value = .Fields("iddata").Value
                    rsappoggio.Fields("DataPagamento").Value = .Fields("DataPagamento").Value
                    ' Example: ImportoPagamento 500 and ImportoPagato 300 give Ricalcolato 200, so
                    ' the new row is due 200 and the original becomes due 300. With 300 due and
                    ' 500 paid the new row carries -200.
                    rsappoggio.Fields("ImportoPagamento").Value = Ricalcolato
                    rsappoggio.Fields("Note").Value = .Fields("Note").Value
                    rsappoggio.Fields("IDPagamento").Value = .Fields("IDPagamento").Value
                    rsappoggio.Fields("IdBanca").Value = 0
                    rsappoggio.Fields("pagato").Value = 0
                    rsappoggio.Fields("ImportoPagato").Value = 0
                    ' The new row is unpaid with idtransazione 0, so it does not match this
                    ' transaction's filter and a later call won't pick it up again.
                    rsappoggio.Fields("idtransazione").Value = 0
                    ' Only the customer table has these flags; the name test ignores case.
                    If LCase(NomeTabella) = "clientiincassi" Then
                        rsappoggio.Fields("Riba").Value = 0
                        rsappoggio.Fields("presentata").Value = 0
                        rsappoggio.Fields("Bloccata").Value = 0
                    End If

                    rsappoggio.Update()
                    rsappoggio.Close()
                End If
                ' Making due equal to paid takes the row out of the outer query's condition on
                ' later calls.
                .Fields("ImportoPagamento").Value = .Fields("ImportoPagato").Value
                .Update()
                rrcd1.MoveNext()
            Loop
            rrcd1.Close()
        End With
        Exit Sub
ErroreScorpora:
        ' Number and text are saved before cleanup so the re-raised error keeps the original
        ' values.
        Dim NumeroErrore As Integer = Err.Number
        Dim TestoErrore As String = Err.Description
        ' EditMode is checked so an AddNew or edit left pending by the failure is cancelled before
        ' Close.
        If rsappoggio.State <> ADODB.ObjectStateEnum.adStateClosed Then
            If rsappoggio.EditMode <> ADODB.EditModeEnum.adEditNone Then rsappoggio.CancelUpdate()
            rsappoggio.Close()
        End If
        If rrcd1.State <> ADODB.ObjectStateEnum.adStateClosed Then
            If rrcd1.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd1.CancelUpdate()
            rrcd1.Close()
        End If
        Err.Raise(NumeroErrore, , TestoErrore)


    End Sub

    ''' <summary>
    ''' Books ImportoDebito against the unblocked, not fully paid instalments in NomeTabellaRate for
    ''' the contact in rcTemp, ordered by DataPagamento then IdData, appending rows dated with the
    ''' transaction date to TabRate.
    ''' </summary>
    Public Sub Registra_Pagamento(ByRef IncassiSiNo As Boolean)
        Dim rd As New ADODB.Recordset
        Dim rd1 As New ADODB.Recordset

        Dim CurrentScad As Double
        Dim RigaNonScritta As Boolean

        On Error GoTo OCCHIO
        ' Module-level totals persist between calls, so they are reset here.
        ProgressivoPagato = 0
        ImportoRata = 0
        On Error GoTo OCCHIO


        sqlS = "select  " & vbCrLf
        sqlS = sqlS & " D.IdFornitore" & vbCrLf
        sqlS = sqlS & ", D.ImportoPagamento AS Scadenze " & vbCrLf
        sqlS = sqlS & ", D.ID " & vbCrLf
        sqlS = sqlS & ", D.idDebito " & vbCrLf
        sqlS = sqlS & ", D.DataPagamento " & vbCrLf
        sqlS = sqlS & ", D.IdData" & vbCrLf
        ' Sums the payments booked on this instalment.
        sqlS = sqlS & ", (SELECT     SUM(ImportoPagato) AS Expr1"
        sqlS = sqlS & " FROM   " & TabRate & " AS P" & vbCrLf
        ' Matching IdFornitore as well keeps payments booked under another contact out of the
        ' total.
        sqlS = sqlS & " Where (d.ID = P.IdRata) " & " AND (IdFornitore = D.IdFornitore) " & vbCrLf

        sqlS = sqlS & " ) as Pagamenti" & vbCrLf
        sqlS = sqlS & " From " & vbCrLf

        sqlS = sqlS & NomeTabellaRate & " D " & vbCrLf

        sqlS = sqlS & " Where D.IdFornitore = " & rcTemp.Fields("idContatto").Value & vbCrLf
        ' NOT EXISTS drops instalments whose unblocked payments in TabRate already add up to the
        ' due amount.
        sqlS = sqlS & " and      (NOT EXISTS"
        sqlS = sqlS & " (SELECT     SUM(ImportoPagato) AS Expr1"
        sqlS = sqlS & " FROM   " & TabRate & " AS P"
        sqlS = sqlS & " Where (d.ID = IdRata) and bloccata = 0"
        sqlS = sqlS & " GROUP BY IdRata"
        sqlS = sqlS & " HAVING      (D.ImportoPagamento = SUM(ImportoPagato))))"
        sqlS = sqlS & " and bloccata = 0"
        sqlS = sqlS & " ORDER BY " & vbCrLf
        sqlS = sqlS & " D.DataPagamento, " & vbCrLf
        sqlS = sqlS & " D.IdData" & vbCrLf

        On Error GoTo OCCHIO
        With rd
            .Open(sqlS, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do While .EOF = False

                On Error GoTo OCCHIO
                ' Once the running total reaches the debt, rd is closed and the sub returns,
                ' skipping the leftover row below.
                If ProgressivoPagato >= ImportoDebito Then
                    rd.Close()
                    Exit Sub
                Else
                    CurrentScad = CDbl(.Fields("Scadenze").Value)

                End If

                ' With no payments yet Pagamenti is null and the full due amount stands.
                If IsNt(.Fields("Pagamenti").Value) = False Then _
                    CurrentScad = CDbl(.Fields("Scadenze").Value - .Fields("Pagamenti").Value)

                If IsNt(CurrentScad) Then
                    GoTo vaiPrecord
                Else
                    ' Instalments already overpaid, with a negative remainder, are skipped.
                    If CurrentScad < 0 Then GoTo vaiPrecord
                End If

                ' Example with ImportoDebito 1,000: an instalment due 400 with 100 paid leaves
                ' 300, and 1,000 left is at least 300, so 300 is booked; the next, due 800, faces
                ' 700 left, less than 800, so 700 is booked and the total reaches 1,000, ending
                ' the loop.
                Select Case ImportoDebito - ProgressivoPagato
                    Case CurrentScad
                        ImportoRata = CurrentScad
                    Case Is < CurrentScad
                        ImportoRata = ImportoDebito - ProgressivoPagato
                    Case Else
                        ImportoRata = CurrentScad
                End Select


                ' OCCHIO sets RigaNonScritta and resumes at the next statement, so if any step of
                ' the write fails the amount is not added to the running total.
                RigaNonScritta = False
                ' The whole TabRate table is opened just to append one row and closed again each
                ' iteration.
                rrcd7.Open(TabRate, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                rrcd7.AddNew()
                rrcd7.Fields("DataPagato").Value = rcTemp.Fields("dataTransazione").Value
                rrcd7.Fields("idtransazione").Value = rcTemp.Fields("idtransazione").Value
                rrcd7.Fields("IdBanca").Value = 0
                rrcd7.Fields("IdRata").Value = .Fields("id").Value
                rrcd7.Fields("idDebito").Value = .Fields("idDebito").Value
                rrcd7.Fields("idFornitore").Value = rcTemp.Fields("idContatto").Value
                rrcd7.Fields("ImportoPagato").Value = ImportoRata
                rrcd7.Update()
                If Not RigaNonScritta Then ProgressivoPagato = ProgressivoPagato + ImportoRata
                rrcd7.Close()
vaiPrecord:
                .MoveNext()
            Loop

        End With

        ' The leftover goes in with IdRata and idDebito 0, marking it unassigned.
        If ProgressivoPagato < ImportoDebito Then
            ' Reached when the instalments run out first: for example 300 open against 1,000
            ' leaves an unassigned row of 700, and the running total is then set to the debt.
            With rd1
                .Open(TabRate, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                .AddNew()
                .Fields("DataPagato").Value = rcTemp.Fields("dataTransazione").Value
                .Fields("idtransazione").Value = rcTemp.Fields("idtransazione").Value
                .Fields("IdBanca").Value = 0
                .Fields("IdRata").Value = 0
                .Fields("idDebito").Value = 0
                .Fields("idFornitore").Value = rcTemp.Fields("idContatto").Value
                .Fields("ImportoPagato").Value = ImportoDebito - ProgressivoPagato
                ProgressivoPagato = ImportoDebito
                .Update()
                .Close()
            End With
        End If

        ' From here errors are ignored, so closing rd cannot jump back into OCCHIO.
        On Error Resume Next
        rd.Close()
        Exit Sub
OCCHIO:
        ' Resume Next carries on after the failing statement, so the procedure shows the message
        ' and keeps going instead of stopping.
        RigaNonScritta = True
        MsgBox(Err.Description)
        Resume Next

    End Sub

End Module
