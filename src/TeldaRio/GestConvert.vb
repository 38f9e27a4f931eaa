' Converts project amounts using stored exchange rates from CambiUic. ConvertUic reads every rate
' period starting after DataInizio for each currency that the project's rows in the ledger table
' use. For each period, it passes the rate, scaled to whole millionths, to ApplicaTassoCalcolato
' together with the caller's dates, flags and C_Valuta. Rows arrive through the shared recordset
' rrcd20, which Close_rrcd releases at the end. The shared counters P and PP move a progress value
' forward by one step per rate row.
Partial Module GestionecambiProgetto

    ''' <summary>
    ''' Works on the project in the shared Id_Progetto; Check2, Option5, DataFine and C_Valuta are
    ''' passed through unchanged to ApplicaTassoCalcolato for each rate period.
    ''' </summary>
    Public Sub ConvertUic(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef Check2 As Boolean, ByRef Option5 As Boolean, ByRef C_Progetto As Double, ByRef C_Valuta As Double)

        ' Without a configured ledger table name, the project's currencies are looked up in
        ' Partitadoppia.
        If IsNothing.IsNt(NomeContabilità) = True Then NomeContabilità = "Partitadoppia"

        Dim Inizio As Date
        Dim Fine As Date
        Dim Tasso As Double = 0
        Dim IdValuta As Double
        ' Selects rate periods only for currencies that have at least one ledger row for this
        ' project, joining on the ISO code stored in valute.Descrizione.
        sql = "SELECT     "
        sql = sql & vbCrLf & " CambiUic.IsoValuta, "
        sql = sql & vbCrLf & " CambiUic.Inizio, "
        sql = sql & vbCrLf & " CambiUic.Fine, "
        sql = sql & vbCrLf & " valute.id as IdValuta, "
        sql = sql & vbCrLf & " valute.descrizione, "
        sql = sql & vbCrLf & " CambiUic.Tasso"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " CambiUic "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " valute ON CambiUic.IsoValuta = valute.Descrizione "
        sql = sql & vbCrLf & " where exists (select idValuta from"
        sql = sql & vbCrLf & " " & NomeContabilità & " "
        sql = sql & vbCrLf & " where " & NomeContabilità & ".IdValuta = valute.Id "
        sql = sql & vbCrLf & " and (" & NomeContabilità & ".IdProgetto =" & Id_Progetto & "))"
        ' In both branches, only periods whose start date is strictly later than DataInizio are
        ' kept, with the date literal formatted by MaggioreStringaData.
        If Check2 = True Then
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " ( "
            sql = sql & vbCrLf & " inizio "
            sql = sql & vbCrLf & " >  " & MaggioreStringaData(DataInizio)
            sql = sql & vbCrLf & ")"
        Else
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " ( "
            sql = sql & vbCrLf & " inizio "
            sql = sql & vbCrLf & " >  " & MaggioreStringaData(DataInizio)
            sql = sql & vbCrLf & ")"
        End If
        ' Grouping on every selected column drops rows that are exact duplicates. The ordering
        ' makes each currency's periods run in chronological order.
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & " valute.id, "
        sql = sql & vbCrLf & " valute.Descrizione, "
        sql = sql & vbCrLf & " CambiUic.IsoValuta, "
        sql = sql & vbCrLf & " CambiUic.Inizio,"
        sql = sql & vbCrLf & " CambiUic.Fine,"
        sql = sql & vbCrLf & " CambiUic.Tasso"
        sql = sql & vbCrLf & " ORDER BY CambiUic.IsoValuta, CambiUic.Inizio"

        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' MoveLast makes the keyset cursor's RecordCount available. The progress step is 10
        ' divided by the row count, so 4 rows give P = 2.5.
        If rrcd20.EOF = False Then
            rrcd20.MoveLast()
            P = rrcd20.RecordCount
            P = Math.Round((10 / P), 6)
            rrcd20.MoveFirst()
        End If

        Do Until rrcd20.EOF = True

            Tasso = rrcd20.Fields("Tasso").Value
            ' A missing rate falls back to 1 so the conversion stays neutral. The rate is then
            ' stored as whole millionths: 1.2345678 becomes 1234568.
            If IsNothing.IsNt(Tasso) = True Then Tasso = 1
            Tasso = Int(Math.Round(Tasso * 1000000, 0))

            IdValuta = rrcd20.Fields("IdValuta").Value
            Inizio = rrcd20.Fields("Inizio").Value
            Fine = rrcd20.Fields("Fine").Value

            ApplicaTassoCalcolato(Id_Progetto, Tasso, IdValuta, Inizio, Fine, Check2, Option5, DataInizio, DataFine, C_Valuta)

            ' Errors in the progress arithmetic are ignored. Once PP passes 10000 it restarts at
            ' one step, and then the L2 handler is re-armed for the next rows.
            On Error Resume Next
            PP = PP + P
            If PP > 10000 Then PP = P
            On Error GoTo L2

            rrcd20.MoveNext()

        Loop
' Normal exit: the shared recordset is closed on every path that leaves the loop.
L0:
        Close_rrcd()
        Exit Sub
        Resume L0
' Shows the error and continues with the statement after the failing one, so one bad row does not
' stop the other periods.
L2:
        MsgBox(Err.Description)
        Resume Next

    End Sub

End Module

''' <summary>
''' Holds the helpers that build currency filters and write a given rate into the per-computer
''' temporary project table.
''' </summary>
Module GestionecambiSede
    Private rcdCon As New ADODB.Recordset
    Private Cassa As Double
    Private Banca As Double
    Private BancaP As Double

    Private ComContab5_Click As Integer

    Private CassaLoco As Double
    Private BancaLoco As Double
    Private CTransf As Double
    Private CTransf1 As Double
    Private CTerzi As Double
    Private CTerzi1 As Double
    Private CDonor As Integer
    Private CassaNL As Integer
    Private BancaNL As Integer

    Private SElab As String

    Private DataComodo As Date
    Private DateArray() As Date
    Private ii As Integer
    ''' <summary>
    ''' Returns a WHERE fragment that ORs together the ids of currencies whose description matches
    ''' the LIKE pattern, with id 1001 excluded. Quotes in the pattern are doubled.
    ''' </summary>
    Private Function StringaValuta(ByRef C_Valuta As String) As String

        Dim rs As New ADODB.Recordset
        Dim bb As String

        StringaValuta = ""

        StringaValuta = StringaValuta & " idValuta = "

        bb = " select * from valute where (not id = 1001 ) and descrizione like '" & Replace(C_Valuta, "'", "''") & "'"

        With rs
            .Open(bb, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do While .EOF = False

                StringaValuta = StringaValuta & .Fields("id").Value & " or idValuta = "

                .MoveNext()

            Loop
            .Close()
        End With
        rs = Nothing

        ' Each id adds the 15-character separator, and cutting 14 characters drops it but keeps
        ' its leading space. One match with id 5 gives " idValuta = 5 ". With no match only the
        ' 12-character prefix is left, and the fragment becomes " 1 = 0 ", which matches nothing.
        If Len(StringaValuta) > 14 Then
            StringaValuta = Left(StringaValuta, Len(StringaValuta) - 14)
        Else
            StringaValuta = " 1 = 0 "
        End If

    End Function
    ''' <summary>
    ''' Returns a LIKE condition on the currency description, with single quotes doubled so the
    ''' pattern stays a valid literal.
    ''' </summary>
    Private Function StringaValutaStato(ByRef C_Valuta As String) As String

        StringaValutaStato = ""

        StringaValutaStato = " descrizione like '" & Replace(C_Valuta, "'", "''") & "'"

    End Function
    ''' <summary>
    ''' Recomputes euro amounts and the stored rate for one currency over one date range in the
    ''' InserimentoProgetto table of this computer. It only touches rows that are not definitive,
    ''' are outside the VAT section and fall after LaDataDef(). Any error is ignored.
    ''' </summary>
    Private Sub Applica_Temporanea(ByRef C_Valuta As Double, ByRef Inizio As Date, ByRef Fine As Date, ByRef Tasso As Decimal, ByRef Option5 As Boolean, ByRef DataF As Integer)

        On Error Resume Next

        Dim nometabella As String
        nometabella = "InserimentoProgetto" & Controlla_stringa(NomePc)

        sql = " update " & nometabella & " set  "
        ' The rate is written as millionths and divided back out. With Tasso 1.25, an
        ' importoprelievi of 100 becomes 100 * 1000000 / 1250000 = 80.
        sql = sql & vbCrLf & " europrelievi = round(importoprelievi * 1000000/ " & Tasso * 1000000 & ", 2),"
        sql = sql & vbCrLf & " eurodepositi = round(importodepositi * 1000000/ " & Tasso * 1000000 & ", 2)"
        sql = sql & vbCrLf & ", tassocambio = round( " & Tasso * 1000000 & "/1000000, 2)"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " (Definito =0 or Definito is null) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " (SezIva =0 or SezIva is null) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " ( "
        ' Picks the date column for the range: datafattura when DataF is 1, otherwise DataReport
        ' when Option5 is set, otherwise DataTransazione.
        If DataF = 1 Then
            sql = sql & vbCrLf & " datafattura "
        Else
            If Option5 = True Then
                sql = sql & vbCrLf & " DataReport "
            Else
                sql = sql & vbCrLf & " DataTransazione "
            End If
        End If
        sql = sql & vbCrLf & " between " & StringaData(Inizio)
        sql = sql & vbCrLf & " AND " & StringaData(Fine)
        sql = sql & vbCrLf & ") "
        sql = sql & vbCrLf & " and ("
        sql = sql & vbCrLf & " DataTransazione "
        sql = sql & vbCrLf & " > " & LaDataDef()
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " AND ("
        sql = sql & vbCrLf & "( idValuta= " & C_Valuta & ")"
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " ) "

        cn.Execute(sql)

    End Sub


    ''' <summary>
    ''' Same update as Applica_Temporanea, but the currency id comes from the current row of the
    ''' shared recordset rrcd10. That recordset must be open and positioned on a row before the
    ''' call.
    ''' </summary>
    Private Sub Applica_TemporaneaStato(ByRef C_Valuta As Double, ByRef Inizio As Date, ByRef Fine As Date, ByRef Tasso As Decimal, ByRef Option5 As Boolean, ByRef DataF As Integer)

        On Error Resume Next

        Dim nometabella As String
        nometabella = "InserimentoProgetto" & Controlla_stringa(NomePc)

        sql = " update " & nometabella & " set  "
        sql = sql & vbCrLf & " europrelievi = round(importoprelievi * 1000000/ " & Tasso * 1000000 & ", 2),"
        sql = sql & vbCrLf & " eurodepositi = round(importodepositi * 1000000/ " & Tasso * 1000000 & ", 2)"
        sql = sql & vbCrLf & ", tassocambio = round( " & Tasso * 1000000 & "/1000000, 2)"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " (Definito =0 or Definito is null) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " (SezIva =0 or SezIva is null) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " ( "
        If DataF = 1 Then
            sql = sql & vbCrLf & " datafattura "
        Else
            If Option5 = True Then
                sql = sql & vbCrLf & " DataReport "
            Else
                sql = sql & vbCrLf & " DataTransazione "
            End If
        End If
        sql = sql & vbCrLf & " between " & StringaData(Inizio)
        sql = sql & vbCrLf & " AND " & StringaData(Fine)
        sql = sql & vbCrLf & ") "
        sql = sql & vbCrLf & " and ("
        sql = sql & vbCrLf & " DataTransazione "
        sql = sql & vbCrLf & " > " & LaDataDef()
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " AND ("
        sql = sql & vbCrLf & " ("
        ' If rrcd10 is at EOF here, the field read fails, and On Error Resume Next lets the
        ' statement still run with a fragment that is incomplete.
        sql = sql & vbCrLf & " idValuta =" & rrcd10.Fields("IdValuta").Value
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " ) "

        cn.Execute(sql)

    End Sub

End Module
