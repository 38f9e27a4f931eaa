' Builds the payment schedule in BudgetPagamenti for every row of ProgettiDettaglioAttività. Each
' activity line is repeated over its Durata monthly periods. For each period the line's payment
' terms come from CondizioniPagamento, falling back to IDPagamento 4. Fixed due days and excluded
' months come from CondizioniPagamentoDecorrenza, and each instalment gets a due date and an
' amount. The result is then inserted into, or written over, the BudgetPagamenti row keyed by
' iddebito and RataNr. The recordsets rrcd0 to rrcd3 are module-level and shared, are opened here
' on one connection, and are released at Fine_Calcolo, which also rethrows any error captured
' during the write phase.
Imports System.Reflection
Imports Microsoft.Office.Interop
Imports System.Management


Partial Module CalcolaScadenze


    ''' <summary>
    ''' Takes no arguments and works only through module-level recordsets and variables. rrcd0 to
    ''' rrcd3 must be closed on entry, because ADO raises an error when Open is called on a
    ''' recordset that is already open.
    ''' </summary>
    Public Sub Calcola_AltreScadenze_ProgettiDettaglioAttività()


        ' K is the due date finally written for the current instalment.
        Dim K As Date

        Dim cnMySQL As New ADODB.Connection


        Dim giorni_differenza, sommatoria_differenze As Double
        ' errCalcolo holds the exception captured by Err_Salva_Preventivo so that it can be
        ' rethrown once cleanup has run.
        Dim errCalcolo As Exception = Nothing

        cnMySQL.Open(ApriSql.ConnServer & "database=" & ApriSql.Nome_Db)

        TblInput = "ProgettiDettaglioAttività" ' è l'origine della query 

        ' A keyset cursor with pessimistic locking gives a usable RecordCount and lets rows be
        ' edited through the same recordset.
        rrcd0.Open(TblInput, cnMySQL, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        TblInput2 = "CondizioniPagamentoDecorrenza"
        rrcd3.Open(TblInput2, cnMySQL, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' Unlike the other three sources, the payment conditions are opened through a SELECT
        ' statement rather than by table name, and they are later narrowed with Filter for each
        ' line.
        tblinput1 = "select * from CondizioniPagamento "
        rrcd2.Open(tblinput1, cnMySQL, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        TblOutput = "BudgetPagamenti"

        rrcd1.Open(TblOutput, cnMySQL, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        Dim conti_money, i1, i2 As Short

        ' MoveLast forces ADO to count the whole keyset before RecordCount is read, and MoveFirst
        ' puts the cursor back at the start so the main loop begins on the first row.
        If rrcd0.EOF = False Then
            rrcd0.MoveLast()
            conti_money = rrcd0.RecordCount
            rrcd0.MoveFirst()
        End If


        If rrcd2.EOF = False Then
            rrcd2.MoveLast()
            i1 = rrcd2.RecordCount
            rrcd2.MoveFirst()
        End If

        If rrcd3.EOF = False Then
            rrcd3.MoveLast()
            i2 = rrcd3.RecordCount
            rrcd3.MoveFirst()
        End If


        Dim giorno_num, giorni, giorno_num3 As Short

        Dim data_calcolata As Date

        Dim NrRate As Short

        Dim mesi, giorni_res As Short

        Dim RigaRate As Integer
        Dim anno, mese, giorno_calc As Short

        Dim NumeroRate As Double
        Dim scade_fattura As Short, cont As Short

        Dim JK As Short
        Dim mese_stop, mese_stop2, mese_stop3 As Short

        ' Each pass handles one activity line. Nothing here reads the line's own rows of
        ' BudgetPagamenti except through the Filter on IdAutonumber.
        While rrcd0.EOF = False
            If IsNt(rrcd0.Fields("Durata").Value) = True Then
                NumeroRate = 1
            End If
            If Not (IsNt(rrcd0.Fields("Durata").Value)) Then
                NumeroRate = rrcd0.Fields("Durata").Value
            End If
            ' JK counts monthly periods from 0. With Durata 3, JK takes 0, 1 and 2. With Durata 0
            ' the loop body never runs, so no schedule is written for that line.
            For JK = 0 To NumeroRate - 1   'inizio scrittura scadenza rateo
                ' DateSerial rolls the month over. A start in month 11 with JK = 2 gives month 13,
                ' which becomes January of the following year. Day 31 falling in a 30-day month
                ' spills into the 1st of the next month.
                data_calcolata = DateSerial(Year(rrcd0.Fields("StartDate").Value), Month(rrcd0.Fields("StartDate").Value) + JK, DateAndTime.Day(rrcd0.Fields("StartDate").Value))

                IDPagamento = rrcd0.Fields("IDPagamento").Value

                If IsNt(IDPagamento) = True Then IDPagamento = 4

                ' When the filter on the line's IDPagamento finds no row, it is applied again with
                ' 4, so the line takes condition 4's terms.
                Do
                    rrcd2.Filter = "idpagamento = " & IDPagamento

                    If rrcd2.EOF = True Then
                        IDPagamento = 4
                    Else
                        Exit Do
                    End If
                Loop
                rrcd2.MoveFirst()   ' posiziona il cursore sul primo record della tabella condizioni di pagamento in base all'id impostato
                ' ogni record ha 
                ' numero giorni di scadenza
                ' numero rate ( 1 0 piu' rate ) la rata sara' di durata pari a scadenza/numero rate
                ' iddef ( il decorrente obbligatorio dalla tabella iddex per idx=1 )  
                ' iddecorenza
                NrRate = rrcd2.Fields("NrRate").Value
                ' Forcing NrRate to at least 1 keeps the instalment loop running once and keeps
                ' the ImportoDebito / NrRate divisions below away from zero.
                If NrRate <= 0 Then NrRate = 1
                'la rate di solito e rispetto alla data finale
                If IsNt(rrcd2.Fields("IDDecorrenza").Value) = False Then  'ci  sono altri vincoli obbligatori, 
                    ' When IDDecorrenza is null, no fixed days and no excluded months apply.
                    rrcd3.Filter = "iddecorrenza = " & rrcd2.Fields("IDDecorrenza").Value
                    rrcd3.MoveFirst()
                    ' The day snapping further down assumes GiornoScadenza through GiornoScadenza3
                    ' ascend. A range such as Giorno + 1 To giorno_num matches nothing when
                    ' giorno_num is not larger than Giorno.
                    Giorno = rrcd3.Fields("GiornoScadenza").Value '96,97,99
                    giorno_num = rrcd3.Fields("GiornoScadenza1").Value    '96,97,99
                    giorni = rrcd3.Fields("GiornoScadenza2").Value    '96,97,99
                    giorno_num3 = rrcd3.Fields("GiornoScadenza3").Value    '96,97,99  in 93 98 ci possono essere piu' vincoli di decorrenza 
                    ' A null excluded month becomes 0. Because mese is always at least 1, a 0
                    ' never matches a month and therefore excludes nothing.
                    If IsNt(rrcd3.Fields("mese1").Value) = False Then mese_stop = rrcd3.Fields("mese1").Value Else mese_stop = 0
                    If IsNt(rrcd3.Fields("mese2").Value) = False Then mese_stop2 = rrcd3.Fields("mese2").Value Else mese_stop2 = 0
                    If IsNt(rrcd3.Fields("mese3").Value) = False Then mese_stop3 = rrcd3.Fields("mese3").Value Else mese_stop3 = 0
                Else
                    Giorno = 0 : giorno_num = 0 : giorni = 0 : giorno_num3 = 0
                    mese_stop = 0 : mese_stop2 = 0 : mese_stop3 = 0
                End If
                ' Requery reloads BudgetPagamenti so that rows added for earlier lines and periods
                ' are visible to the filters below.
                rrcd1.Requery()
                rrcd1.Filter = "iddebito = " & rrcd0.Fields("IdAutonumber").Value
                For RigaRate = 1 To NrRate
                    ' cont numbers the instalments across all periods. For example, JK = 1 with
                    ' NrRate = 3 and RigaRate = 2 gives RataNr 5.
                    cont = JK * NrRate + RigaRate
                    ' Only instalments 1 to 13 read a term. With NrRate above 13, later
                    ' instalments keep the term read for the previous one.
                    Select Case RigaRate '
                        Case 1
                            scade_fattura = rrcd2.Fields("Scadenza1").Value
                        Case 2
                            scade_fattura = rrcd2.Fields("Scadenza2").Value
                        Case 3
                            scade_fattura = rrcd2.Fields("Scadenza3").Value
                        Case 4
                            scade_fattura = rrcd2.Fields("Scadenza4").Value
                        Case 5
                            scade_fattura = rrcd2.Fields("Scadenza5").Value
                        Case 6
                            scade_fattura = rrcd2.Fields("Scadenza6").Value
                        Case 7
                            scade_fattura = rrcd2.Fields("Scadenza7").Value
                        Case 8
                            scade_fattura = rrcd2.Fields("Scadenza8").Value
                        Case 9
                            scade_fattura = rrcd2.Fields("Scadenza9").Value
                        Case 10
                            scade_fattura = rrcd2.Fields("Scadenza10").Value
                        Case 11
                            scade_fattura = rrcd2.Fields("Scadenza11").Value
                        Case 12
                            scade_fattura = rrcd2.Fields("Scadenza12").Value
                        Case 13
                            scade_fattura = rrcd2.Fields("Oltre12").Value

                    End Select
                    If scade_fattura <> 0 Then
                        mesi = (12 * scade_fattura) \ 360
                    End If
                    giorni_res = scade_fattura - mesi * 30
                    giorno_calc = DateAndTime.Day(data_calcolata)
                    mese = Month(data_calcolata)
                    anno = Year(data_calcolata)
                    giorno_calc = giorno_calc + giorni_res
                    mese = mese + mesi
                    'verifico se il mese di pagamenti per ci coincide con il mese del debito
                    Select Case giorno_calc
                        ' Any day beyond 31 is carried into the next month by subtracting 31,
                        ' whatever the month's real length. For example, day 20 plus 15 gives 35,
                        ' which becomes day 4 of the following month.
                        Case Is > 31
                            giorno_calc = giorno_calc - 31
                            mese = mese + 1
                    End Select
                    Select Case mese
                        Case Is > 12
                            mese = mese - 12
                            anno = anno + 1

                    End Select
                    Select Case mese
                        Case mese_stop
                            mese = mese + 1
                    End Select
                    Select Case mese
                        Case mese_stop2
                            mese = mese + 1
                    End Select
                    Select Case mese
                        Case mese_stop3
                            mese = mese + 1
                    End Select

                    ' The branch is picked by how many fixed days are set, counted from the first.
                    ' The computed day snaps up to the first fixed day not before it. A day past
                    ' the last fixed day moves to the first fixed day of the next month, and the
                    ' excluded months are checked again. With fixed days 10 and 25, day 12 becomes
                    ' 25 and day 27 becomes 10 of the next month. Other combinations, such as only
                    ' Giorno and giorni set, leave the day as computed.
                    If Giorno = 0 And giorno_num = 0 And giorni = 0 And giorno_num3 = 0 Then 'si sceglie di trascurare
                    ElseIf Giorno <> 0 And giorno_num <> 0 And giorni <> 0 And giorno_num3 <> 0 Then 'idpagamento 4 rientra in questa procedura
                        Select Case giorno_calc
                            Case Is <= Giorno
                                giorno_calc = Giorno
                            Case Giorno + 1 To giorno_num
                                giorno_calc = giorno_num
                            Case giorno_num + 1 To giorni
                                giorno_calc = giorni
                            Case giorni + 1 To giorno_num3
                                giorno_calc = giorno_num3
                            Case Else
                                giorno_calc = Giorno
                                mese = mese + 1
                                Select Case mese
                                    Case mese_stop
                                        mese = mese + 1
                                End Select
                                Select Case mese
                                    Case mese_stop2
                                        mese = mese + 1
                                End Select
                                Select Case mese
                                    Case mese_stop3
                                        mese = mese + 1
                                End Select
                        End Select

                    ElseIf Giorno <> 0 And giorno_num <> 0 And giorni <> 0 And giorno_num3 = 0 Then
                        Select Case giorno_calc
                            Case Is <= Giorno
                                giorno_calc = Giorno
                            Case Giorno + 1 To giorno_num
                                giorno_calc = giorno_num
                            Case giorno_num + 1 To giorni
                                giorno_calc = giorni
                            Case Else
                                giorno_calc = Giorno
                                mese = mese + 1
                                Select Case mese
                                    Case mese_stop
                                        mese = mese + 1
                                End Select
                                Select Case mese
                                    Case mese_stop2
                                        mese = mese + 1
                                End Select
                                Select Case mese
                                    Case mese_stop3
                                        mese = mese + 1
                                End Select

                        End Select

                    ElseIf Giorno <> 0 And giorno_num <> 0 And giorni = 0 And giorno_num3 = 0 Then
                        Select Case giorno_calc
                            Case Is <= Giorno
                                giorno_calc = Giorno
                            Case Giorno + 1 To giorno_num
                                giorno_calc = giorno_num
                            Case Else
                                giorno_calc = Giorno
                                mese = mese + 1
                                Select Case mese
                                    Case mese_stop
                                        mese = mese + 1
                                End Select
                                Select Case mese
                                    Case mese_stop2
                                        mese = mese + 1
                                End Select
                                Select Case mese
                                    Case mese_stop3
                                        mese = mese + 1
                                End Select
                        End Select

                    ElseIf Giorno <> 0 And giorno_num = 0 And giorni = 0 And giorno_num3 = 0 Then
                        Select Case giorno_calc
                            Case Is <= Giorno
                                giorno_calc = Giorno
                            Case Else
                                giorno_calc = Giorno
                                mese = mese + 1
                                ' This branch uses one Select with three cases, so at most one
                                ' excluded month is skipped. The other branches use three separate
                                ' Selects, which chain.
                                Select Case mese
                                    Case mese_stop
                                        mese = mese + 1
                                    Case mese_stop2
                                        mese = mese + 1
                                    Case mese_stop3
                                        mese = mese + 1
                                End Select
                        End Select
                    End If

                    ' risolto il problema anno

                    Select Case mese
                        Case Is > 12
                            mese = mese - 12
                            anno = anno + 1


                    End Select

                    ' Days 29 and 30 in February become the last day of February, because
                    ' DateSerial with day 0 of month 3 returns the last day of month 2. Day 31
                    ' always becomes the month's last day, so day 31 in April gives April 30. A
                    ' day above 31 matches no case and leaves K unchanged.
                    Select Case giorno_calc
                        Case Is < 29
                            K = DateSerial(anno, mese, giorno_calc)
                        Case 29
                            Select Case mese
                                Case 2
                                    K = DateSerial(anno, mese + 1, 0)
                                Case Else
                                    K = DateSerial(anno, mese, giorno_calc)
                            End Select
                        Case 30
                            Select Case mese
                                Case 2
                                    K = DateSerial(anno, mese + 1, 0)
                                Case Else
                                    K = DateSerial(anno, mese, giorno_calc)
                            End Select
                        Case 31
                            K = DateSerial(anno, mese + 1, 0)

                    End Select

                    ' From here on, a failing statement ends the run through the cleanup at
                    ' Fine_Calcolo, which raises the error to the caller.
                    On Error GoTo Err_Salva_Preventivo
                    If IsNt(K) = True Then K = DateSerial(anno, mese, giorno_calc)


                    ' This looks up the row already written for this line and this instalment
                    ' number, so that a rerun overwrites the schedule instead of duplicating it.
                    rrcd1.Filter = "iddebito =  " & rrcd0.Fields("IdAutonumber").Value & " and RataNr = " & cont

                    ' Each period's instalments are numbered on from the previous period's, so
                    ' every one has its own row. A row is added only when the line has none with
                    ' that RataNr in BudgetPagamenti; otherwise that row is overwritten.
                    If rrcd1.EOF = True Then
                        rrcd1.AddNew()
                    Else
                        rrcd1.MoveFirst()
                    End If
                    'DataAttività DateStart
                    rrcd1.Fields("DataPagamento").Value = DateSerial(Year(K), Month(K), DateAndTime.Day(K))
                    rrcd1.Fields("DataPagamento").Value = K

                    ' iddata is taken from DateStart, while the due dates are computed from
                    ' StartDate. idDebito stores IdAutonumber, which is the key the filters above
                    ' search on.
                    rrcd1.Fields("iddata").Value = rrcd0.Fields("DateStart").Value
                    rrcd1.Fields("idDebito").Value = rrcd0.Fields("IdAutonumber").Value
                    rrcd1.Fields("idconto").Value = rrcd0.Fields("idconto").Value

                    rrcd1.Fields("IDPagamento").Value = IDPagamento
                    ' The NrRate column receives the number of periods (NumeroRate, from Durata),
                    ' not the per-period instalment count held in the NrRate variable.
                    rrcd1.Fields("NrRate").Value = NumeroRate
                    rrcd1.Fields("RataNr").Value = cont
                    rrcd1.Fields("IdBanca").Value = 0
                    ' The amount is Tasso times quantitàbudget. With one of them missing the other
                    ' is used alone, and when only quantitàbudget is missing Tasso is also
                    ' multiplied by PrezzoBudget. With both missing it is PrezzoBudget.
                    If (IsNt(rrcd0.Fields("Tasso").Value) = False) And (IsNt(rrcd0.Fields("quantitàbudget").Value) = False) Then


                        ImportoDebito = rrcd0.Fields("Tasso").Value * rrcd0.Fields("quantitàbudget").Value


                    End If

                    If (IsNt(rrcd0.Fields("Tasso").Value) = True) And (IsNt(rrcd0.Fields("quantitàbudget").Value) = False) Then

                        ImportoDebito = 1 * rrcd0.Fields("quantitàbudget").Value
                    End If

                    If (IsNt(rrcd0.Fields("Tasso").Value) = False) And (IsNt(rrcd0.Fields("quantitàbudget").Value) = True) Then

                        ImportoDebito = 1 * rrcd0.Fields("Tasso").Value
                    End If

                    If (IsNt(rrcd0.Fields("Tasso").Value) = True) And (IsNt(rrcd0.Fields("quantitàbudget").Value) = True) Then
                        ImportoDebito = 1 * rrcd0.Fields("PrezzoBudget").Value
                    End If


                    If (IsNt(rrcd0.Fields("Tasso").Value) = False) And (IsNt(rrcd0.Fields("quantitàbudget").Value) = True) Then
                        ImportoDebito = ImportoDebito * rrcd0.Fields("PrezzoBudget").Value

                    End If

                    ' Each instalment is rounded to cents, and the last one absorbs the remainder
                    ' so that the instalments add up exactly. For example, 100 over 3 gives 33.33
                    ' and 33.33, then 100 - 33.33 * 2 = 33.34. Every period splits the same full
                    ' ImportoDebito again.
                    rrcd1.Fields("ImportoPagamento").Value = Math.Round(ImportoDebito / NrRate, 2)

                    If RigaRate = NrRate Then
                        rrcd1.Fields("ImportoPagamento").Value = ImportoDebito - Math.Round(ImportoDebito / NrRate, 2) * (NrRate - 1)
                    End If

                    rrcd1.Fields("Note").Value = "Scadenza " & Mid(rrcd0.Fields("DescrizioneAttività").Value, 1, 40)
                    ' Update commits the row. Requery makes it visible to the filter on the next
                    ' instalment, so the same RataNr is updated on a rerun rather than added
                    ' twice.
                    rrcd1.Update()
                    rrcd1.Requery()

                Next

            Next               'fine scrittura rateo

            ' A failed requery (rrcd4 is not opened here) is passed over, as in Calcola_AltreScadenze_Da_File.
            On Error Resume Next
            rrcd2.Requery()
            rrcd3.Requery()
            rrcd4.Requery()
            On Error GoTo Err_Salva_Preventivo
            ' sommatoria_differenze grows only by values of giorni_differenza other than 1, and it
            ' is capped at 10000.
            If giorni_differenza <> 1 Then
                sommatoria_differenze = sommatoria_differenze + giorni_differenza
                If sommatoria_differenze > 10000 Then sommatoria_differenze = 10000
            End If


            rrcd0.MoveNext()

        End While

' Fine_Calcolo is reached both after the last line and by Resume from the handler. Resume Next
' keeps a failing close from hiding the error saved in errCalcolo.
Fine_Calcolo:
        On Error Resume Next
        rrcd3.Requery()


        rrcd1.Close()

        Close_rrcd()

        cnMySQL.Close()

        ' The handler is switched off before the Throw so that the saved exception goes to the
        ' caller instead of jumping back to Err_Salva_Preventivo. A failure before the first On
        ' Error GoTo, such as one raised while opening the recordsets, reaches the caller directly
        ' without passing through Fine_Calcolo.
        On Error GoTo 0
        If errCalcolo IsNot Nothing Then Throw errCalcolo
        Exit Sub

Err_Salva_Preventivo:
        ' The exception is captured before Resume, because Resume clears the Err state.
        errCalcolo = Err.GetException()
        Resume Fine_Calcolo
        Close_rrcd()
    End Sub


End Module
