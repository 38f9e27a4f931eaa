' Builds a dated payment schedule for every asset row in ProgettiDettaglioImmobilizzi and writes
' one ProgettiDettaglioImmobilizziPagamenti row per installment. For each row,
' Calcola_Immobilizzi_Da_File looks up its payment condition in CondizioniPagamento, falling back
' to IDPagamento 4, and the linked decorrenza in CondizioniPagamentoDecorrenza. It then derives
' each due date from the start date, the condition's day offsets, the decorrenza's day thresholds
' and its excluded months, and splits the amount evenly across installments. The four recordsets
' rrcd0 to rrcd3 are shared, open on one connection, and repositioned by Filter for each row. The
' three functions find or create, by description, a 'Vista' decorrenza, a 'Già effettuato'
' collection type, and a single-installment condition bound to both.
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop.Excel
Imports Word = Microsoft.Office.Interop.Word

Partial Module CalcolaScadenze

    ''' <summary>
    ''' Installments are upserted by IdDebito and RataNr, so a second run rewrites existing rows
    ''' instead of duplicating them; rows numbered above the current NrRate from an earlier run are
    ''' not touched.
    ''' </summary>
    Public Sub Calcola_Immobilizzi_Da_File()
        Dim conNew As New ADODB.Connection
        ' All four recordsets below are opened on this connection, which is closed only at the
        ' common exit nn2.
        conNew.Open(ApriSql.ConnServer & "database=" & ApriSql.Nome_Db)

        Dim DataPagamento As Date
        Dim Riga As Integer, RigaG As Short, RigaPag As Short, RigaRate As Short
        Dim RigaF As Short, RigaCond As Integer, vSc As Double
        Dim sG1 As Short, sG2 As Short, sg3 As Short
        Dim smese1 As Short, smese2 As Short, smese3 As Short
        Dim A As Double
        Dim cont As Double, X As Double
        Dim SommaErr As Double

        Dim RateB As Short, VScadenza As Integer, e As Integer, GiornoP As Integer

        Dim aSc, giornop1, giornop2, giornop3 As Integer, giorniScad__ As Integer, giorniMesi_ As Integer
        Dim Scad As Integer, giorni__ As Short, IDBanca As Integer, Scadenza As Short
        Dim DataPagamento1 As Date, RateR As Short, GiornoSc As Short, MeseSc As Short
        Dim AnnoSc As Short, Mese As Short

        Const sqlIm = "ProgettiDettaglioImmobilizzi"
        ' rrcd0 is walked row by row, rrcd2 and rrcd3 are narrowed by Filter for each row, and
        ' rrcd1 receives the installments; keyset cursors with pessimistic locks allow AddNew,
        ' Update and CancelUpdate on them.
        rrcd0.Open(sqlIm, conNew, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        Const Sql1Im = "CondizioniPagamentoDecorrenza"
        rrcd3.Open(Sql1Im, conNew, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        Dim SQLIm1 As String
        SQLIm1 = "select * from CondizioniPagamento "

        rrcd2.Open(SQLIm1, conNew, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        Const Sql2Im = "ProgettiDettaglioImmobilizziPagamenti"
        rrcd1.Open(Sql2Im, conNew, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        ' Moving to the end and back yields the record count while leaving the cursor on the first
        ' row for the loop; an empty set is skipped.
        If Not rrcd0.EOF Then
            rrcd0.MoveLast()
            RigaG = rrcd0.RecordCount
            rrcd0.MoveFirst()
        End If

        'Condizioni di pagamento
        If Not rrcd2.EOF Then
            rrcd2.MoveLast()
            RigaPag = rrcd2.RecordCount
            rrcd2.MoveFirst()
        End If

        'Condizioni di pagamento scadenze
        If Not rrcd3.EOF Then
            rrcd3.MoveLast()
            RigaF = rrcd3.RecordCount
            rrcd3.MoveFirst()
        End If

        Do Until rrcd0.EOF

            IDPagamento = rrcd0.Fields!IDPagamento.Value
            ' A payment condition that IsNt reports on is replaced by condition 4.
            If IsNt(IDPagamento) Then IDPagamento = 4

AltraCondizione:

            ' If no CondizioniPagamento row matches, the id becomes 4 and the filter is applied
            ' again; a match jumps to nxt2.
            rrcd2.Filter = "idpagamento = " & IDPagamento
            If rrcd2.EOF Then
                IDPagamento = 4
            Else
                GoTo nxt2
            End If

            GoTo AltraCondizione
nxt2:

            ' The first matching condition supplies NrRate, the decorrenza and the Scadenza
            ' offsets used for every installment of this row.
            rrcd2.MoveFirst()

            RateB = rrcd2.Fields!NrRate.Value
            ' Zero or negative counts become one installment, so the later division by RateB never
            ' divides by zero.
            If RateB <= 0 Then RateB = 1
            ' Without a decorrenza all thresholds and excluded months are zero, which later keeps
            ' the computed day and skips no month.
            If Not IsNt(rrcd2.Fields!IDDecorrenza.Value) Then
                rrcd3.Filter = "iddecorrenza = " & rrcd2.Fields!IDDecorrenza.Value
                rrcd3.MoveFirst()

                Giorno = rrcd3.Fields!GiornoScadenza.Value

                sG1 = rrcd3.Fields!GiornoScadenza1.Value
                sG2 = rrcd3.Fields!GiornoScadenza2.Value
                sg3 = rrcd3.Fields!GiornoScadenza3.Value
                ' A missing excluded month becomes 0, which no month number from 1 upwards can
                ' match.
                If Not IsNt(rrcd3.Fields("mese1").Value) Then
                    smese1 = rrcd3.Fields!mese1.Value
                Else
                    smese1 = 0
                End If

                If Not IsNt(rrcd3.Fields("mese2").Value) Then
                    smese2 = rrcd3.Fields!mese2.Value
                Else
                    smese2 = 0
                End If

                If Not IsNt(rrcd3.Fields("mese3").Value) Then
                    smese3 = rrcd3.Fields!mese3.Value
                Else
                    smese3 = 0
                End If
            Else
                Giorno = 0
                sG1 = 0
                sG2 = 0
                sg3 = 0
                smese1 = 0
                smese2 = 0
                smese3 = 0
            End If


            ' DateSerial rebuilds StartDate from its year, month and day, dropping any time part.
            DataPagamento = DateSerial(Year(rrcd0.Fields("StartDate").Value), Month(rrcd0.Fields("StartDate").Value), DateAndTime.Day(rrcd0.Fields("StartDate").Value))

            rrcd1.Requery()
            ' Requery makes rows written for earlier assets visible before rrcd1 is filtered again
            ' per installment below.
            rrcd1.Filter = "IdDebito = " & rrcd0.Fields("IdAutonumber").Value

            For RigaRate = 1 To RateB
                RateR = RigaRate

                ' Installment n reads column ScadenzaN and the 13th reads Oltre12; a count above
                ' 13 matches no case, so Scadenza keeps the previous installment's value.
                Select Case RigaRate
                    Case 1
                        Scadenza = rrcd2.Fields("Scadenza1").Value
                    Case 2
                        Scadenza = rrcd2.Fields("Scadenza2").Value
                    Case 3
                        Scadenza = rrcd2.Fields("Scadenza3").Value
                    Case 4
                        Scadenza = rrcd2.Fields("Scadenza4").Value
                    Case 5
                        Scadenza = rrcd2.Fields("Scadenza5").Value
                    Case 6
                        Scadenza = rrcd2.Fields("Scadenza6").Value
                    Case 7
                        Scadenza = rrcd2.Fields("Scadenza7").Value
                    Case 8
                        Scadenza = rrcd2.Fields("Scadenza8").Value
                    Case 9
                        Scadenza = rrcd2.Fields("Scadenza9").Value
                    Case 10
                        Scadenza = rrcd2.Fields("Scadenza10").Value
                    Case 11
                        Scadenza = rrcd2.Fields("Scadenza11").Value
                    Case 12
                        Scadenza = rrcd2.Fields("Scadenza12").Value
                    Case 13
                        Scadenza = rrcd2.Fields("Oltre12").Value
                End Select
                If Scadenza Then
                    ' Offsets count in 30-day months through integer division: 45 gives Mese 1 and
                    ' giorni__ 15, while 90 gives Mese 3 and giorni__ 0.
                    Mese = 12 * Scadenza \ 360
                Else
                    Mese = 0
                End If
                giorni__ = Scadenza - Mese * 30

                GiornoSc = DateAndTime.Day(DataPagamento)  'giorno
                MeseSc = Month(DataPagamento)  'mese
                AnnoSc = Year(DataPagamento)  'anno

                GiornoSc = GiornoSc + giorni__
                MeseSc = MeseSc + Mese

                ' A day past 31 rolls into the next month by subtracting 31 whatever the month's
                ' length: day 20 plus 15 gives 35, so day 4 of the next month.
                Select Case GiornoSc
                    Case Is > 31
                        GiornoSc = GiornoSc - 31
                        MeseSc = MeseSc + 1
                End Select

                ' One year wrap only: month 11 plus 3 gives 14, so month 2 of the next year.
                Select Case MeseSc
                    Case Is > 12
                        MeseSc = MeseSc - 12
                        AnnoSc = AnnoSc + 1
                End Select

                ' The excluded months are checked in sequence, so a month equal to smese1 moves on
                ' and may then match smese2: smese1 7 and smese2 8 take July to September. A
                ' result of 13 is wrapped further down.
                Select Case MeseSc
                    Case smese1
                        MeseSc = MeseSc + 1
                End Select
                Select Case MeseSc
                    Case smese2
                        MeseSc = MeseSc + 1
                End Select
                Select Case MeseSc
                    Case smese3
                        MeseSc = MeseSc + 1
                End Select


                ' The due day is snapped to the decorrenza thresholds; the ranges only partition
                ' days when Giorno < sG1 < sG2 < sg3. Mixes of zero and non-zero thresholds not
                ' listed here match no branch and keep the computed day.
                If Giorno = 0 And sG1 = 0 And sG2 = 0 And sg3 = 0 Then
                    'non fa niente
                ElseIf Giorno <> 0 And sG1 <> 0 And sG2 <> 0 And sg3 <> 0 Then
                    ' With 10, 20, 25 and 28, day 15 becomes 20, while day 29 becomes the 10th of
                    ' the next month, which then passes the same excluded-month checks.
                    Select Case GiornoSc
                        Case Is <= Giorno
                            GiornoSc = Giorno
                        Case Giorno + 1 To sG1
                            GiornoSc = sG1
                        Case sG1 + 1 To sG2
                            GiornoSc = sG2
                        Case sG2 + 1 To sg3
                            GiornoSc = sg3
                        Case Else
                            '(Giorno + 1) to 31
                            GiornoSc = Giorno 'bisogna spostare il prossimo mese
                            MeseSc = MeseSc + 1
                            Select Case MeseSc
                                Case smese1
                                    MeseSc = MeseSc + 1
                            End Select
                            Select Case MeseSc
                                Case smese2
                                    MeseSc = MeseSc + 1
                            End Select
                            Select Case MeseSc
                                Case smese3
                                    MeseSc = MeseSc + 1
                            End Select

                    End Select
                ElseIf Giorno <> 0 And sG1 <> 0 And sG2 <> 0 And sg3 = 0 Then
                    ' Same snapping with three thresholds; any day after sG2 goes to Giorno of the
                    ' following month.
                    Select Case GiornoSc
                        Case Is <= Giorno
                            GiornoSc = Giorno
                        Case Giorno + 1 To sG1
                            GiornoSc = sG1
                        Case sG1 + 1 To sG2
                            GiornoSc = sG2
                        Case Else 'sG2 + 1 To 31
                            GiornoSc = Giorno 'bisogna spostare il prossimo mese
                            MeseSc = MeseSc + 1
                            Select Case MeseSc
                                Case smese1
                                    MeseSc = MeseSc + 1
                            End Select
                            Select Case MeseSc
                                Case smese2
                                    MeseSc = MeseSc + 1
                            End Select
                            Select Case MeseSc
                                Case smese3
                                    MeseSc = MeseSc + 1
                            End Select
                    End Select
                ElseIf Giorno <> 0 And sG1 <> 0 And sG2 = 0 And sg3 = 0 Then
                    ' Two thresholds; any day after sG1 goes to Giorno of the following month.
                    Select Case GiornoSc
                        Case Is <= Giorno
                            GiornoSc = Giorno
                        Case Giorno + 1 To sG1
                            GiornoSc = sG1
                        Case Else 'sG1 + 1 To 31
                            GiornoSc = Giorno 'bisogna spostare il prossimo mese
                            MeseSc = MeseSc + 1
                            Select Case MeseSc
                                Case smese1
                                    MeseSc = MeseSc + 1
                            End Select
                            Select Case MeseSc
                                Case smese2
                                    MeseSc = MeseSc + 1
                            End Select
                            Select Case MeseSc
                                Case smese3
                                    MeseSc = MeseSc + 1
                            End Select
                    End Select
                ElseIf Giorno <> 0 And sG1 = 0 And sG2 = 0 And sg3 = 0 Then
                    ' With only Giorno set, every later day moves to Giorno of the next month;
                    ' this single Select applies at most one excluded-month skip, unlike the
                    ' chained checks in the other branches.
                    Select Case GiornoSc
                        Case Is <= Giorno
                            GiornoSc = Giorno
                        Case Else
                            '(Giorno + 1) to 31
                            GiornoSc = Giorno 'bisogna spostare il prossimo mese
                            MeseSc = MeseSc + 1
                            Select Case MeseSc
                                Case smese1
                                    MeseSc = MeseSc + 1
                                Case smese2
                                    MeseSc = MeseSc + 1
                                Case smese3
                                    MeseSc = MeseSc + 1
                            End Select
                    End Select
                End If

                ' This wrap covers months pushed past 12 by the skips and the next-month moves
                ' above.
                Select Case MeseSc
                    Case Is > 12
                        MeseSc = MeseSc - 12
                        AnnoSc = AnnoSc + 1
                End Select

                ' DateSerial with day 0 of month MeseSc+1 gives the last day of MeseSc, so 30 in
                ' February of a non-leap year becomes the 28th and 31 in April becomes the 30th;
                ' for December it becomes DateSerial(year, 13, 0), which is 31 December.
                Select Case GiornoSc
                    Case Is < 29
                        DataPagamento1 = DateSerial(AnnoSc, MeseSc, GiornoSc)
                    Case 29
                        Select Case MeseSc
                            Case 2
                                DataPagamento1 = DateSerial(AnnoSc, MeseSc + 1, 0)
                            Case Else
                                DataPagamento1 = DateSerial(AnnoSc, MeseSc, GiornoSc)
                        End Select
                    Case 30
                        Select Case MeseSc
                            Case 2
                                DataPagamento1 = DateSerial(AnnoSc, MeseSc + 1, 0)
                            Case Else
                                DataPagamento1 = DateSerial(AnnoSc, MeseSc, GiornoSc)
                        End Select
                    Case 31
                        DataPagamento1 = DateSerial(AnnoSc, MeseSc + 1, 0)
                End Select
                ' On Error Resume Next stays active for the rest of the procedure, so a failing
                ' statement is skipped and the next runs; the Err check after the amount relies on
                ' this.
                On Error Resume Next
                If IsNt(DataPagamento1) Then
                    DataPagamento1 = DateSerial(AnnoSc, MeseSc, GiornoSc)
                End If

                ' Filtering on both debt and installment number turns the write into an upsert: no
                ' match adds a row, otherwise the existing row is edited.
                rrcd1.Filter = "IdDebito =  " & rrcd0.Fields("IdAutonumber").Value & " AND RataNr = " & RateR

                If rrcd1.EOF Then
                    rrcd1.AddNew()
                Else
                    rrcd1.MoveFirst()
                End If

                ' The second assignment overwrites the first with the same date.
                rrcd1.Fields!DataPagamento.Value = DateSerial(Year(DataPagamento1), Month(DataPagamento1), DateAndTime.Day(DataPagamento1))
                rrcd1.Fields!DataPagamento.Value = DataPagamento1


                ' iddata keeps the asset's start date and idDebito its key, linking each
                ' installment back to its source row.
                rrcd1.Fields("iddata").Value = rrcd0.Fields("StartDate").Value
                rrcd1.Fields("idDebito").Value = rrcd0.Fields("IdAutonumber").Value
                rrcd1.Fields("idconto").Value = rrcd0.Fields("idconto").Value
                rrcd1.Fields("IDPagamento").Value = IDPagamento
                rrcd1.Fields("NrRate").Value = RateB
                rrcd1.Fields("RataNr").Value = RateR

                rrcd1.Fields("IdBanca").Value = 0
                rrcd1.Fields("NrRate").Value = RateB
                rrcd1.Fields("RataNr").Value = RateR 'numero della rata
                rrcd1.Fields("IdBanca").Value = 0
                On Error Resume Next

                ' The amount is QuantitaBudget times PrezzoBudget divided by Tasso; if any step
                ' raises an error, such as a zero or null Tasso, the pending new or edited row is
                ' cancelled and this installment is skipped, leaving any stored row as it was.
                ImportoDebito = CDec((rrcd0.Fields("QuantitaBudget").Value * rrcd0.Fields("PrezzoBudget").Value) / rrcd0.Fields("Tasso").Value)
                If Err.Number <> 0 Then
                    rrcd1.CancelUpdate()
                    Err.Clear()
                    Continue For
                End If

                ' Each installment is the amount over RateB rounded to 2 decimals, and the last
                ' takes the remainder so the sum matches: 100 over 3 gives 33.33, 33.33 and 33.34.
                rrcd1.Fields("ImportoPagamento").Value = Math.Round(ImportoDebito / RateB, 2)

                If RateR = RateB Then
                    rrcd1.Fields("ImportoPagamento").Value = ImportoDebito - (Math.Round(ImportoDebito / RateB, 2) * (RateB - 1))
                End If

                ' The note is "Scadenza " plus at most the first 40 characters of the activity
                ' description.
                rrcd1.Fields("Note").Value = "Scadenza " & Mid(rrcd0.Fields("DescrizioneAttività").Value, 1, 40)
                ' Requery after each Update reloads rrcd1 so the next installment's filter sees
                ' the row just written.
                rrcd1.Update()
                rrcd1.Requery()
            Next RigaRate
            rrcd2.Requery()
            rrcd3.Requery()

            'Il numero di rate è in pagamento.nrrate

            On Error Resume Next

            If X <> 1 Then
                SommaErr = SommaErr + X
                If SommaErr > 10000 Then SommaErr = 10000
            End If
            rrcd0.MoveNext()

        Loop
' Common exit: rrcd1 is closed explicitly, then Close_rrcd runs and the connection opened at the
' start is closed.
nn2:

        rrcd3.Requery()
        rrcd1.Close()

        Close_rrcd()
        conNew.Close()
        Exit Sub

errTabella:
        Resume nn2
        Close_rrcd()

    End Sub

    ''' <summary>
    ''' Returns the IDDecorrenza of the decorrenza described as 'Vista', creating it if missing with
    ''' every threshold and excluded month at zero, so in the schedule calculation it leaves the
    ''' computed day unchanged and skips no month. It uses the shared connection cn and overwrites
    ''' the shared sqlS.
    ''' </summary>
    Function Id_Vista() As Integer
        Dim ricerca As New ADODB.Recordset
        Id_Vista = 0
        sqlS = " select * from CondizioniPagamentoDecorrenza where  Descrizione= 'Vista'"
        ricerca.Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' Both paths read the key from the current row, which after Update is the row just added.
        If ricerca.EOF Then
            ricerca.AddNew()
            ricerca.Fields("descrizione").Value = "Vista"
            ricerca.Fields("GiornoScadenza").Value = 0
            ricerca.Fields("GiornoScadenza1").Value = 0
            ricerca.Fields("GiornoScadenza2").Value = 0
            ricerca.Fields("GiornoScadenza3").Value = 0
            ricerca.Fields("mese1").Value = 0
            ricerca.Fields("mese2").Value = 0
            ricerca.Fields("mese3").Value = 0
            ricerca.Update()
            Id_Vista = ricerca.Fields("IDDecorrenza").Value
        Else
            Id_Vista = ricerca.Fields("IDDecorrenza").Value

        End If


        ricerca.Close()
    End Function

    ''' <summary>
    ''' Find-or-create for the 'Già effettuato' collection type, returning its IdTipoRimessa; it
    ''' also overwrites the shared sqlS.
    ''' </summary>
    Function id_TipoIncassato() As Integer
        Dim ricerca As New ADODB.Recordset
        id_TipoIncassato = 0
        sqlS = " select * from CondizioniPagamentoTipoIncasso where  Descrizione= 'Già effettuato'"
        ricerca.Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If ricerca.EOF Then
            ricerca.AddNew()
            ricerca.Fields("descrizione").Value = "Già effettuato"
            ricerca.Update()
            id_TipoIncassato = ricerca.Fields("IdTipoRimessa").Value
        Else
            id_TipoIncassato = ricerca.Fields("IdTipoRimessa").Value

        End If


        ricerca.Close()
    End Function

    ''' <summary>
    ''' Returns the payment condition of the 'Già effettuato' type, creating one if missing with one
    ''' installment, all offsets zero and the Vista decorrenza. Traced through the schedule
    ''' calculation, this gives Mese 0 and giorni__ 0, so the single installment falls on the start
    ''' date and carries the whole amount.
    ''' </summary>
    Function id_CondizioneIncassato() As Integer
        Dim ricerca As New ADODB.Recordset
        id_CondizioneIncassato = 0
        ' If several conditions share this type, the first row is returned; sqlS is built before
        ' ricerca opens, and the nested calls overwrite it only afterwards.
        sqlS = " select * from CondizioniPagamento where  IdTipoRimessa= " & id_TipoIncassato()
        ricerca.Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If ricerca.EOF Then
            ricerca.AddNew()
            ricerca.Fields("IdTipoRimessa").Value = id_TipoIncassato()
            ricerca.Fields("descrizione").Value = "Già effettuato"
            ' Id_Vista itself may add the Vista decorrenza on this first creation.
            ricerca.Fields("IDDecorrenza").Value = Id_Vista()
            ' NrRate is 1, so only Scadenza1 is read for this condition.
            ricerca.Fields("NrRate").Value = 0 + 1
            ricerca.Fields("Scadenza1").Value = 0
            ricerca.Fields("Scadenza2").Value = 0
            ricerca.Fields("Scadenza3").Value = 0
            ricerca.Fields("Scadenza4").Value = 0
            ricerca.Fields("Scadenza5").Value = 0
            ricerca.Fields("Scadenza6").Value = 0
            ricerca.Fields("Scadenza7").Value = 0
            ricerca.Fields("Scadenza8").Value = 0
            ricerca.Fields("Scadenza9").Value = 0
            ricerca.Fields("Scadenza10").Value = 0
            ricerca.Fields("Scadenza11").Value = 0
            ricerca.Fields("Scadenza12").Value = 0
            ricerca.Fields("Oltre12").Value = 0
            ricerca.Update()
            id_CondizioneIncassato = ricerca.Fields("IDPagamento").Value
        Else
            id_CondizioneIncassato = ricerca.Fields("IDPagamento").Value

        End If


        ricerca.Close()
    End Function

End Module
