' Updates a project's rows in the accounting table named by NomeContabilità (default
' "Partitadoppia") so that the DareRendiconto and AvereRendiconto report columns hold reporting
' amounts. The two GiraImporti subs copy existing amount columns directly with UPDATE statements.
' The two Convert subs read rates from CambiInfoEuro for currencies the project uses, scale each
' rate to an integer and hand it to ApplicaTassoCalcolato; the averaging variant also saves each
' average in the cambi table. All share the module-level sql string, the cn connection, the
' optional project filter S_Unione/Stringa_Unione and the P/PP progress counters.
Partial Module GestionecambiProgetto
    ''' <summary>
    ''' Per-row progress step: 10000 divided by the number of rate rows, so 4 rows give 2500.
    ''' </summary>
    Private P#
    ''' <summary>
    ''' Running progress total, raised by P after each row and restarted at P once it passes 10000.
    ''' </summary>
    Private PP#
    ''' <summary>
    ''' Copies importodepositi and importoprelievi unchanged into the report columns with
    ''' TassoCambio 1, then stamps IsoValuta. Both updates use the same currency, project and date
    ''' filter, so they touch the same rows.
    ''' </summary>
    Public Sub GiraImportiInValutaDiRendicontazione( _
                                                    ByRef DataInizio As Date, _
                                                    ByRef DataFine As Date, _
                                                    ByRef Check2 As Boolean, _
                                                    ByRef Option5 As Boolean, _
                                                    ByRef C_Progetto As Double, _
                                                    ByRef C_Valuta As Double)
        Dim IsoValutaProgetto As String

        ' Any missing argument ends the sub before any SQL is built.
        If IsNothing.IsNt(DataInizio) Then Exit Sub
        If IsNothing.IsNt(DataFine) Then Exit Sub
        If IsNothing.IsNt(C_Valuta) Then Exit Sub
        If IsNothing.IsNt(C_Progetto) Then Exit Sub

        If IsNothing.IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        On Error GoTo errore

        sql = " update " & NomeContabilità & " set  "
        sql = sql & vbCrLf & " DareRendiconto = importodepositi,"
        sql = sql & vbCrLf & " AvereRendiconto=  importoprelievi, TassoCambio = 1 "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " idValuta=  " & C_Valuta
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & "  ( IdProgetto =" & C_Progetto
        ' Stringa_Unione goes inside the same parentheses as IdProgetto, so it widens the project
        ' condition rather than the whole WHERE clause.
        If S_Unione = True Then sql = sql & Stringa_Unione
        sql = sql & vbCrLf & ")"
        sql = sql & vbCrLf & " and ( "
        ' Option5 picks the date column the range tests: datatransazione when set, DataReport
        ' otherwise.
        If Option5 Then
            sql = sql & vbCrLf & " datatransazione "
        Else
            sql = sql & vbCrLf & " DataReport "
        End If


        ' BETWEEN includes both bounds, so rows dated on DataInizio or DataFine are updated.
        sql = sql & vbCrLf & " between " & StringaData(DataInizio) & vbCrLf & " AND " & StringaData(DataFine)
        sql = sql & vbCrLf & ") "

        On Error GoTo errore
        cn.Execute(sql)

        ' Single quotes in the ISO code are doubled so the value stays one SQL string literal.
        IsoValutaProgetto = F_ValutaIso(C_Valuta)
        sql = " update " & NomeContabilità & " set  "

        sql = sql & vbCrLf & " IsoValuta ='" & Replace(IsoValutaProgetto, "'", "''") _
            & "'"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " idValuta=  " & C_Valuta
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & "  ( IdProgetto =" & C_Progetto
        If S_Unione = True Then sql = sql & Stringa_Unione

        sql = sql & vbCrLf & ")"
        sql = sql & vbCrLf & " and ( "
        If Option5 Then
            sql = sql & vbCrLf & " datatransazione "
        Else
            sql = sql & vbCrLf & " DataReport "
        End If

        sql = sql & vbCrLf & " between " & StringaData(DataInizio) & vbCrLf & " AND " & StringaData(DataFine)
        sql = sql & vbCrLf & ") "

        On Error GoTo errore
        cn.Execute(sql)

        Exit Sub
' Shows the error text and resumes at the next statement, so a failed first update still lets the
' second one run.
errore:
        MsgBox(Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Acts only when C_Valuta is 1001. It copies Eurodepositi and Europrelievi into the report
    ''' columns for the project's rows of that currency dated strictly before the date returned by
    ''' LaDataDef.
    ''' </summary>
    Public Sub GiraImportiInEuroPrimaDiBil(ByRef C_Progetto As Double, ByRef C_Valuta As Double)
        Dim Data_Definitiva As Date

        If IsNothing.IsNt(C_Valuta) Then Exit Sub
        If IsNothing.IsNt(C_Progetto) Then Exit Sub
        If C_Valuta <> 1001 Then Exit Sub

        If IsNothing.IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        On Error GoTo errore

        sql = " update " & NomeContabilità & " set  "
        sql = sql & vbCrLf & " DareRendiconto = Eurodepositi,"
        sql = sql & vbCrLf & " AvereRendiconto=  Europrelievi "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & "  ( IdProgetto =" & C_Progetto
        If S_Unione = True Then sql = sql & Stringa_Unione
        sql = sql & vbCrLf & ")"
        Data_Definitiva = LaDataDef()
        sql = sql & vbCrLf & " and ( "
        ' Uses strict less-than, so rows dated exactly on the LaDataDef date are left unchanged.
        sql = sql & vbCrLf & " datatransazione  < " & MinoreStringaData(Data_Definitiva) & ") "


        sql = sql & vbCrLf & " and (IdValuta= " & C_Valuta & ")"

        On Error GoTo errore
        cn.Execute(sql)

        Exit Sub
errore:
        MsgBox(Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Applies every CambiInfoEuro rate whose start date falls in the range, one period at a time,
    ''' to the project's ledger rows of that currency.
    ''' </summary>
    Public Sub ConvertInforEuro _
    (ByRef DataInizio As Date, _
    ByRef DataFine As Date, _
    ByRef Check2 As Boolean, _
    ByRef Option5 As Boolean, _
    ByRef C_Progetto As Double, _
    ByVal C_Val As Double)

        Dim rrcd10 As ADODB.Recordset
        Dim Tasso# = 0

        If IsNothing.IsNt(DataInizio) Then Exit Sub
        If IsNothing.IsNt(DataFine) Then Exit Sub
        If IsNothing.IsNt(C_Progetto) Then Exit Sub


        If Not IsDate(DataInizio) Then Exit Sub
        If Not IsDate(DataFine) Then Exit Sub

        If IsNothing.IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        sql = "SELECT     "
        sql = sql & vbCrLf & " CambiInfoEuro.IsoValuta, "
        sql = sql & vbCrLf & " CambiInfoEuro.Inizio, "
        sql = sql & vbCrLf & " CambiInfoEuro.Fine, "

        sql = sql & vbCrLf & " valute.id as IdValuta, "
        sql = sql & vbCrLf & " valute.descrizione, "

        sql = sql & vbCrLf & " CambiInfoEuro.Tasso"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " CambiInfoEuro "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " valute ON CambiInfoEuro.IsoValuta = valute.Descrizione "

        ' EXISTS keeps only currencies that appear in the project's ledger rows, including any
        ' rows matched through Stringa_Unione.
        sql = sql & vbCrLf & " where exists (select idValuta from"


        sql = sql & vbCrLf & " " & NomeContabilità & " "
        sql = sql & vbCrLf & " where (" & NomeContabilità & ".IdValuta = valute.Id) "

        sql = sql & vbCrLf & " and ( IdProgetto =" & C_Progetto
        If S_Unione = True Then sql = sql & Stringa_Unione
        sql = sql & vbCrLf & ")"

        ' Rates whose period starts on the 31st are skipped.
        sql = sql & vbCrLf & ") and not  (day(CambiInfoEuro.Inizio) = 31) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " ( "
        sql = sql & vbCrLf & " CambiInfoEuro.Inizio "
        sql = sql & vbCrLf & " between   " & StringaData(DataInizio) & " and " & StringaData(DataFine)
        sql = sql & vbCrLf & ")"

        ' Grouping on every selected column merges identical rate rows, so each period is applied
        ' only once.
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & " valute.id, "
        sql = sql & vbCrLf & " valute.Descrizione, "
        sql = sql & vbCrLf & " CambiInfoEuro.IsoValuta, "
        sql = sql & vbCrLf & " CambiInfoEuro.Inizio,"
        sql = sql & vbCrLf & " CambiInfoEuro.Fine,"
        sql = sql & vbCrLf & " CambiInfoEuro.Tasso"


        On Error GoTo ERRore
        rrcd10 = New ADODB.Recordset
        On Error GoTo ERRore
        ' A keyset cursor gives a usable RecordCount after MoveLast.
        rrcd10.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If rrcd10.State = ADODB.ObjectStateEnum.adStateClosed Then Exit Sub

        P = 0
        PP# = 0
        If Not rrcd10.EOF Then

            ' MoveLast fills in RecordCount. Three rows give P = 10000 / 3, rounded to
            ' 3333.333333. The division runs only when rows exist, so it never divides by zero.
            rrcd10.MoveLast()
            P = rrcd10.RecordCount

            P# = (10000 / P#)
            P = Math.Round(P, 6)

            rrcd10.MoveFirst()

        End If
        Dim C_Valuta#
        Do While Not rrcd10.EOF

            Tasso = 1
            Tasso = rrcd10.Fields("Tasso").Value

            ' A rate above 9999999999 or a missing rate falls back to 1.
            If Tasso > 9999999999.0 Then Tasso = 1
            If IsNothing.IsNt(Tasso) Then Tasso = 1

            ' Turns the rate into integer millionths, so 1.0835 becomes 1083500. This scaled value
            ' is what ApplicaTassoCalcolato receives.
            Tasso = Int(Math.Round(Tasso * 1000000, 0))
            ' The shared InizioD and FineD variables carry this rate's own period into the call
            ' below.
            InizioD = rrcd10.Fields("Inizio").Value
            FineD = rrcd10.Fields("Fine").Value


            C_Valuta = rrcd10.Fields("IdValuta").Value

            Call ApplicaTassoCalcolato(C_Progetto#, Tasso, C_Valuta, InizioD, FineD, Check2, Option5, DataInizio, DataFine, C_Val)
            ' Errors in the progress arithmetic are ignored so they cannot reach the message
            ' handler.
            On Error Resume Next
            PP = PP + P

            ' With P = 2500, the fifth row would make PP 12500, so PP restarts at 2500.
            If PP > 10000 Then PP = P

            On Error GoTo ERRore
            rrcd10.MoveNext()

        Loop

Chiudi:
        ' Reached only when the loop ends normally.
        rrcd10.Close()
        Exit Sub
        Resume Chiudi
' Shows the error and continues with the next statement, so one failing rate does not stop the
' loop.
ERRore:
        MsgBox(Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Replaces the project's cambi rows with one monthly-average rate per currency and applies
    ''' each average to the ledger for the whole period.
    ''' </summary>
    Public Sub ConvertMediaInforEuro(ByRef DataInizio As Date, _
    ByRef DataFine As Date, _
    ByRef Check2 As Boolean, _
    ByRef Option5 As Boolean, _
    ByRef C_Progetto As Double, _
    ByRef C_Valuta As Double)

        Dim Tasso#
        Dim C_Val#

        On Error GoTo errore

        If IsNothing.IsNt(DataInizio) Then Exit Sub
        If IsNothing.IsNt(DataFine) Then Exit Sub
        If IsNothing.IsNt(C_Valuta) Then Exit Sub
        If IsNothing.IsNt(C_Progetto) Then Exit Sub


        If Not IsDate(DataInizio) Then Exit Sub
        If Not IsDate(DataFine) Then Exit Sub


        If IsNothing.IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        Tasso = 0

        ' Clears the project's saved rates that start in the range so they can be written again
        ' below.
        sql = "delete from cambi"
        sql = sql & vbCrLf & " where ( idprogetto = " & C_Progetto


        sql = sql & vbCrLf & ") "


        sql = sql & vbCrLf & " and inizio between " & StringaData(DataInizio) & " and " & StringaData(DataFine)

        cn.Execute(sql)

        sql = "SELECT     "
        sql = sql & vbCrLf & " AVG(CambiInfoEuro.Tasso) AS TassoInforEuro, "
        sql = sql & vbCrLf & " valute.Descrizione, "
        sql = sql & vbCrLf & " valute.Id"
        sql = sql & vbCrLf & " FROM         "
        sql = sql & vbCrLf & " CambiInfoEuro "
        sql = sql & vbCrLf & " INNER JOIN valute ON CambiInfoEuro.IsoValuta = valute.Descrizione"
        ' Moves the period start back to day 1 of DataInizio's month, so a start on the 15th
        ' becomes the 1st.
        DataComodo = DateSerial(Year(DataInizio), Month(DataInizio), 1)
        sql = sql & vbCrLf & " where      (CambiInfoEuro.Inizio BETWEEN " & StringaData(DataComodo)
        sql = sql & vbCrLf & " AND " & StringaData(DataFine)

        sql = sql & vbCrLf & " )"
        ' Limits the query to currencies in the project's ledger. Stringa_Unione is not applied
        ' here.
        sql = sql & vbCrLf & " And exists (Select idValuta from " & NomeContabilità & " P where idValuta = valute.id and p.IdProgetto= " & C_Progetto & ")"
        ' Only monthly rates that start on day 1 enter the average.
        sql = sql & vbCrLf & " and   day(CambiInfoEuro.Inizio) = 1 "
        sql = sql & vbCrLf & " GROUP BY  valute.Descrizione, valute.Id"

        ' rrcd20 is a shared recordset and is released by Close_rrcd at Uscita.
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        P = 0
        PP# = 0
        If Not rrcd20.EOF Then

            rrcd20.MoveLast()
            P = rrcd20.RecordCount

            P# = (10000 / P)
            P = Math.Round(P, 6)

            rrcd20.MoveFirst()

        End If


        Do While Not rrcd20.EOF

            ' Looks for an existing cambi row for this project, currency and period.
            sql = "Select * from cambi"

            sql = sql & vbCrLf & " where      (Inizio BETWEEN " & StringaData(DataComodo)
            sql = sql & vbCrLf & " AND " & StringaData(DataFine)

            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " ( idprogetto = " & C_Progetto


            sql = sql & vbCrLf & ")  "

            sql = sql & vbCrLf & " and ( idValuta=" & rrcd20.Fields("id").Value
            sql = sql & vbCrLf & ") "


            rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            ' Inserts a row when none exists; otherwise it overwrites the current (first) matching
            ' row.
            If rrcd3.EOF Then rrcd3.AddNew()
            rrcd3.Fields("idprogetto").Value = C_Progetto
            rrcd3.Fields("IdValuta").Value = rrcd20.Fields("id").Value
            rrcd3.Fields("idsede").Value = Sede_progetto(C_Progetto)
            rrcd3.Fields("Inizio").Value = (DataComodo)
            rrcd3.Fields("Fine").Value = (DataFine)

            ' Stores the average rounded to 6 decimals and unscaled. Only the copy passed to
            ' ApplicaTassoCalcolato is scaled by a million.
            rrcd3.Fields("Tasso").Value = Math.Round(rrcd20.Fields("TassoInforEuro").Value, 6)
            rrcd3.Update()

            rrcd3.Close()


            Tasso = Math.Round(rrcd20.Fields("TassoInforEuro").Value, 6)

            If Tasso > 9999999999.0 Then Tasso = 1
            If IsNothing.IsNt(Tasso) Then Tasso = 1

            Tasso = Int(Math.Round(Tasso * 1000000, 0))

            C_Val# = rrcd20.Fields("id").Value

            ' Every currency gets the same period, from DataComodo to DataFine.
            Call ApplicaTassoCalcolato(C_Progetto, Tasso, C_Val, DataComodo, DataFine, Check2, Option5, DataInizio, DataFine, C_Valuta)

            On Error Resume Next
            PP = PP + P

            If PP > 10000 Then PP = P

            On Error GoTo errore
            rrcd20.MoveNext()
        Loop
        rrcd20.Close()
' Close_rrcd runs on both normal exit and error exit.
Uscita:
        Close_rrcd()
        Exit Sub

' Any error jumps straight to Uscita with no message, so the remaining currencies are not
' processed.
errore:
        Resume Uscita
        Resume Next
    End Sub
End Module
