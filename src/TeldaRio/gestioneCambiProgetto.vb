' Converts one project's foreign-currency ledger amounts into euro using a scaled rate, records
' that rate in the cambi table, and looks up currency descriptions, all through the shared ADODB
' connection cn. ApplicaTassoCalcolato builds a fixed sequence of UPDATE statements in the shared
' sql string against the ledger table named by NomeContabilità. Each statement is filtered by
' project, currency and a date column chosen from its flags. Aggiorna_Ultimo_Cambio_MP either
' inserts one cambi row for the period or updates every overlapping one, and DesValuta is a
' read-only lookup.
Imports ADODB

Partial Module GestionecambiProgetto

    Private Cassa As Double
    Private Banca As Double
    Private BancaP As Double
    Private CassaLoco As Double
    Private BancaLoco As Double
    Private CTransf As Double
    Private CTransf1 As Double
    Private CTerzi As Double
    Private CTerzi1 As Double
    Private CDonor As Integer
    Private CassaNL As Integer
    Private BancaNL As Integer
    Private RcdClone As New ADODB.Recordset

    Private SElab As String

    Private DataComodo As Date

    Private C_Conto As Double
    Private InizioD As Date
    Private FineD As Date
    Private P1 As Double
    Private PP1 As Double

    Private NumFifo As Integer
    Private Rig As Integer
    Private Col As Integer

    Private N As Integer
    Private z As Integer


    Private rr As Integer
    Private Ssql As String
    Private ImportoValuta As Double
    Private ImportoEuro As Double
    Private MemoryValuta As String
    Private ResiduoValuta As Double
    Private ResiduoEuro As Double
    Private Proporzione As Double

    ''' <summary>
    ''' TassoCalcolato is the rate multiplied by one million, so with 1500000 a withdrawal of 300
    ''' becomes round(300*1000000/1500000,2) = 200. Check2 picks datafattura as the period column;
    ''' otherwise Option5 picks datatransazione over DataReport. The euro columns change only on
    ''' rows that are not Definito, are outside SezIva, and have a datatransazione after the date
    ''' returned by DataStartElaborazioneCambi.
    ''' </summary>
    Public Sub ApplicaTassoCalcolato(ByRef C_Progetto As Double, ByRef TassoCalcolato As Double, ByRef CValutaRic As Object,
                                 ByRef InizioRic As Object, ByRef FineRic As Object, ByRef Check2 As Boolean,
                                 ByRef Option5 As Boolean, ByRef DataInizio As Date, ByRef DataFine As Date, C_val As Double)
        Dim CValuta As Double
        Dim Inizio As Date
        Dim Fine As Date
        Dim DataStart As String

        CValuta = CValutaRic
        Inizio = InizioRic
        Fine = FineRic
        ' This runs before On Error is set, so a failure here, or in the Object conversions just
        ' above, is not caught by the Errore handler.
        DataStart = DataStartElaborazioneCambi()
        On Error GoTo Errore
        ' An empty table name falls back to Partitadoppia, and because the variable is not local,
        ' the value stays set for later callers.
        If IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If


        sql = " update " & NomeContabilità & " set  "
        sql = sql & vbCrLf & " europrelievi = round(importoprelievi * 1000000/  (" & TassoCalcolato & "), 2)"
        sql = sql & vbCrLf & ", eurodepositi = round(importodepositi * 1000000/  (" & TassoCalcolato & "), 2) "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " (Definito =0 or Definito is null) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " (SezIva =0 or SezIva is null) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " (IdProgetto = " & C_Progetto
        ' When S_Unione is set, Stringa_Unione is spliced in right after the project id, inside
        ' the same parentheses, so its text continues the project condition.
        If S_Unione Then
            sql = sql & Stringa_Unione
        End If
        sql = sql & vbCrLf & ") and ( "
        If Check2 Then
            sql = sql & vbCrLf & " datafattura "
        Else
            If Option5 Then
                sql = sql & vbCrLf & " datatransazione "
            Else
                sql = sql & vbCrLf & " DataReport "
            End If
        End If
        sql = sql & vbCrLf & " between " & StringaData(Inizio)
        sql = sql & vbCrLf & " AND " & StringaData(Fine)
        sql = sql & vbCrLf & ") "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " ( "
        sql = sql & vbCrLf & " datatransazione "

        sql = sql & vbCrLf & " >  " & DataStart
        sql = sql & vbCrLf & ")"

        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & "(idValuta = " & CValuta & " )"
        ' Rows with both amounts below 999999999 use the direct formula. A row with exactly
        ' 999999999 in either amount matches neither this statement nor the next one.
        sql = sql & vbCrLf & " and importodepositi < 999999999 and importoprelievi < 999999999"


        cn.Execute(sql)

        ' Large amounts use 10000 over Int(TassoCalcolato/100), which is the same ratio with both
        ' factors cut by 100, so the intermediate product is 100 times smaller. Int drops the
        ' rate's last two digits, so 1500050 acts as 1500000. Example: 3000000000*10000/15000 =
        ' 2000000000.
        sql = " update " & NomeContabilità & " set  "
        sql = sql & vbCrLf & " europrelievi = round(importoprelievi  * 10000/  (" & Int(TassoCalcolato / 100) & "), 2)"
        sql = sql & vbCrLf & ", eurodepositi = round(importodepositi  * 10000/  (" & Int(TassoCalcolato / 100) & "), 2) "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " (Definito =0 or Definito is null) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " (SezIva =0 or SezIva is null) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " (IdProgetto = " & C_Progetto
        If S_Unione Then
            sql = sql & Stringa_Unione
        End If
        sql = sql & vbCrLf & ") and ( "
        If Check2 Then
            sql = sql & vbCrLf & " datafattura "
        Else
            If Option5 Then
                sql = sql & vbCrLf & " datatransazione "
            Else
                sql = sql & vbCrLf & " DataReport "
            End If
        End If
        sql = sql & vbCrLf & " between " & StringaData(Inizio)
        sql = sql & vbCrLf & " AND " & StringaData(Fine)
        sql = sql & vbCrLf & ") "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " ( "
        sql = sql & vbCrLf & " datatransazione "


        sql = sql & vbCrLf & " >  " & DataStart
        sql = sql & vbCrLf & ")"

        ' Unlike the first statement, large-amount rows must also fall within
        ' DataInizio..DataFine. The test uses datatransazione when Option5 is False and DataReport
        ' when it is True, the reverse of the period column choice above.
        sql = sql & vbCrLf & " and ("
        If Option5 = False Then
            sql = sql & vbCrLf & " datatransazione "
        Else
            sql = sql & vbCrLf & " DataReport "
        End If
        sql = sql & vbCrLf & " between " & StringaData(DataInizio)
        sql = sql & vbCrLf & " AND " & StringaData(DataFine)
        sql = sql & vbCrLf & ") "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & "(idValuta = " & CValuta & " )"
        sql = sql & vbCrLf & " and (importodepositi > 999999999 or importoprelievi > 999999999)"

        cn.Execute(sql)

        ' Only for C_val 1001 are the report columns AvereRendiconto and DareRendiconto filled by
        ' the same two formulas, and TassoCambio stamped with the scaled rate. These statements
        ' filter on ReportLocked instead of Definito and SezIva, and they ignore the DataStart
        ' cut-off.
        If C_val = 1001 Then
            sql = " update " & NomeContabilità & " set  "
            sql = sql & vbCrLf & " AvereRendiconto = round(importoprelievi * 1000000/  (" & TassoCalcolato & "), 2)"
            sql = sql & vbCrLf & ", DareRendiconto = round(importodepositi * 1000000/  (" & TassoCalcolato & "), 2) "
            sql = sql & vbCrLf & ",TassoCambio = " & TassoCalcolato

            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " (ReportLocked =0 or ReportLocked is null) "
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " (IdProgetto = " & C_Progetto
            If S_Unione Then
                sql = sql & Stringa_Unione
            End If
            sql = sql & vbCrLf & ") "
            sql = sql & vbCrLf & " and ( "
            If Check2 Then
                sql = sql & vbCrLf & " datafattura "
            Else
                If Option5 Then
                    sql = sql & vbCrLf & " datatransazione "
                Else
                    sql = sql & vbCrLf & " DataReport "
                End If
            End If
            sql = sql & vbCrLf & " between " & StringaData(Inizio)
            sql = sql & vbCrLf & " AND " & StringaData(Fine)
            sql = sql & vbCrLf & ") "
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & "(idValuta = " & CValuta & " )"
            sql = sql & vbCrLf & " and importodepositi < 999999999 and importoprelievi < 999999999"


            cn.Execute(sql)

            sql = " update " & NomeContabilità & " set  "
            sql = sql & vbCrLf & " AvereRendiconto = round(importoprelievi  * 10000/  (" & Int(TassoCalcolato / 100) & "), 2)"
            sql = sql & vbCrLf & ", DareRendiconto = round(importodepositi  * 10000/  (" & Int(TassoCalcolato / 100) & "), 2) "
            sql = sql & vbCrLf & ",TassoCambio = " & TassoCalcolato

            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " (ReportLocked =0 or ReportLocked is null) "
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " (IdProgetto = " & C_Progetto
            If S_Unione Then
                sql = sql & Stringa_Unione
            End If
            sql = sql & vbCrLf & ") and ( "
            If Check2 Then
                sql = sql & vbCrLf & " datafattura "
            Else
                If Option5 Then
                    sql = sql & vbCrLf & " datatransazione "
                Else
                    sql = sql & vbCrLf & " DataReport "
                End If
            End If
            sql = sql & vbCrLf & " between " & StringaData(Inizio)
            sql = sql & vbCrLf & " AND " & StringaData(Fine)
            sql = sql & vbCrLf & ") "
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & "(idValuta = " & CValuta & " )"
            sql = sql & vbCrLf & " and (importodepositi > 999999999 or importoprelievi > 999999999)"

            cn.Execute(sql)


            'applica moltiplicatori
            sql = " update " & NomeContabilità & " set  "

            ' Turns the stamped scaled rate back into a plain one, so 1500000 becomes 1.5, on the
            ' same project, period and currency rows. It must run after the two stamping
            ' statements. Running it again without re-stamping would divide by a million a second
            ' time.
            sql = sql & vbCrLf & "  TassoCambio = TassoCambio / 1000000"

            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " (ReportLocked =0 or ReportLocked is null) and "
            sql = sql & vbCrLf & " (IdProgetto = " & C_Progetto
            If S_Unione Then
                sql = sql & Stringa_Unione
            End If
            sql = sql & vbCrLf & ") and ( "
            If Check2 Then
                sql = sql & vbCrLf & " datafattura "
            Else
                If Option5 Then
                    sql = sql & vbCrLf & " datatransazione "
                Else
                    sql = sql & vbCrLf & " DataReport "
                End If
            End If
            sql = sql & vbCrLf & " between " & StringaData(Inizio)
            sql = sql & vbCrLf & " AND " & StringaData(Fine)
            sql = sql & vbCrLf & ") "
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & "(idValuta = " & CValuta & " )"

            cn.Execute(sql)
        End If
        Exit Sub


' Shows the error and resumes at the next statement, so a failed UPDATE does not stop the ones
' after it from running.
Errore:
        MsgBox(Err.Description)
        Resume Next


    End Sub

    ''' <summary>
    ''' Records TassoCalcolato in cambi for project Id_Progetto and currency C_Valuta over
    ''' DataInizio1..DataFine. A cambi row matches when its Inizio or its Fine lies in that range. A
    ''' row spanning the whole range, with both ends outside it, does not match, so in that case a
    ''' new row is added.
    ''' </summary>
    Public Sub Aggiorna_Ultimo_Cambio_MP(ByRef DataInizio1 As Date, ByRef DataFine As Date, ByRef C_Valuta As Integer, ByRef TassoCalcolato As Double)
        Dim RcdLettura As New ADODB.Recordset

        If IsNt(Id_Progetto) Then Exit Sub
        If IsNt(C_Valuta) Then Exit Sub
        If Not IsDate(DataInizio1) Then Exit Sub
        If Not IsDate(DataFine) Then Exit Sub
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        TblOutput = "select * from cambi " &
            " where idprogetto = " & Id_Progetto & " and " &
            " idValuta =  " & C_Valuta & " and (" &
            " inizio  " & " BETWEEN " & StringaData(DataInizio1) & " AND " & StringaData(DataFine) &
            " or " &
            " fine  " & " BETWEEN " & StringaData(DataInizio1) & " AND " & StringaData(DataFine) & ")" &
            " order by idprogetto,idValuta,Inizio,Fine "

        ' A keyset cursor with pessimistic locking lets the loop below edit the matched rows in
        ' place, and lets AddNew insert through the same recordset.
        RcdLettura.Open(TblOutput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' With no overlapping row, one new row is inserted with Tasso and TassoCalcolato both set
        ' to the rate, and the procedure ends.
        If RcdLettura.EOF Then
            With RcdLettura
                .AddNew()
                .Fields("IdValuta").Value = C_Valuta
                .Fields("Inizio").Value = DataInizio1
                .Fields("idprogetto").Value = Id_Progetto
                .Fields("Fine").Value = DataFine
                .Fields("Tasso").Value = TassoCalcolato
                .Fields("TassoCalcolato").Value = TassoCalcolato
                .Update()
                .Close()
            End With
            Exit Sub
        End If

        While Not RcdLettura.EOF
            With RcdLettura
                ' An existing Tasso is kept unless it is empty or exactly 1, while TassoCalcolato
                ' is always refreshed. A Tasso of, say, 1.2 therefore survives a recalculation,
                ' but a Tasso of 1 is replaced.
                If IsNt(.Fields("Tasso").Value) OrElse .Fields("Tasso").Value = 1 Then
                    .Fields("Tasso").Value = TassoCalcolato
                End If
                .Fields("TassoCalcolato").Value = TassoCalcolato
                .Update()


            End With
            RcdLettura.MoveNext()
        End While
        RcdLettura.Close()


    End Sub

    ''' <summary>
    ''' Returns the descrizione of the valute row whose id is IdValuta, or an empty string when
    ''' IdValuta fails IsNt or no such row exists.
    ''' </summary>
    Public Function DesValuta(ByRef IdValuta As Double) As String
        Dim Ris As String = ""
        Dim RcdVal As ADODB.Recordset

        If IsNt(IdValuta) Then Return Ris

        RcdVal = New ADODB.Recordset
        With RcdVal
            .Open("Select * from valute where id = " & IdValuta, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then Ris = .Fields("descrizione").Value
            .Close()
        End With

        Return Ris
    End Function

End Module
