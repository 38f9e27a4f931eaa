''' <summary>
''' Issues sequential numbers from counter tables and fixes the decimal separator in amount strings.
''' Each counter routine opens its counter row through an ADO recordset on the shared connection cn,
''' using a keyset cursor and a pessimistic lock. It creates the row when the table or year has
''' none, increments the value, saves it with Update, and hands the new number back as a return
''' value or ByRef argument. Several routines share the recordset rrcd30, so it must be closed
''' before the next routine opens it. The journal counters are kept above the highest transaction
''' number from F_MAxPn, and the debit-note routines share one row per year whose iddate the reading
''' routines compare against.
''' </summary>
Module ErrorHandling


    ''' <summary>
    ''' Returns the next number of a per-year sequence keyed by the year of data, or 0 when IsNt
    ''' rejects the date. The first call for a year inserts a row with Contatore 0, so the increment
    ''' below gives 1; later calls give 2, 3 and so on. The query text is built in the shared sql
    ''' variable.
    ''' </summary>
    Public Function ContatoreImpegnoF(ByRef data As Date) As Integer
        ContatoreImpegnoF = 0
        If IsNt(data) Then Exit Function


        sql = " select * "
        sql = sql & vbCrLf & " from FornitoriImpegniContatore"
        ' The year is concatenated as a number, and only the row the cursor starts on is changed.
        sql = sql & vbCrLf & " where Anno =" & Year(data)


        Dim rs As New ADODB.Recordset
        With rs
            ' The pessimistic lock keeps the counter row locked
            ' while it is read, incremented and written back.
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' With no row for the year, AddNew starts one seeded with Contatore 0, so the
            ' increment below works the same for new and existing rows.
            If .EOF Then
                .AddNew()
                .Fields("Anno").Value = Year(data)
                .Fields("Contatore").Value = 0
            End If
            .Fields("Contatore").Value = .Fields("Contatore").Value + 1
            ' The value is read after the increment and before Update, so the caller gets the
            ' number about to be stored.
            ContatoreImpegnoF = .Fields("Contatore").Value
            ' Update saves the new or changed row, and Close releases the lock.
            .Update()
            .Close()
        End With

    End Function
    ''' <summary>
    ''' Same yearly sequence as ContatoreImpegnoF but on ClientiImpegniContatore, so the two
    ''' numberings advance independently.
    ''' </summary>
    Public Function ContatoreImpegnoC(ByRef data As Date) As Integer
        ContatoreImpegnoC = 0
        If IsNt(data) Then Exit Function


        sql = " select * "
        sql = sql & vbCrLf & " from ClientiImpegniContatore"
        sql = sql & vbCrLf & " where Anno =" & Year(data)


        Dim rs As New ADODB.Recordset
        With rs
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF Then
                .AddNew()
                .Fields("Anno").Value = Year(data)
                .Fields("Contatore").Value = 0
            End If
            .Fields("Contatore").Value = .Fields("Contatore").Value + 1
            ContatoreImpegnoC = .Fields("Contatore").Value
            .Update()
            .Close()
        End With

    End Function

    ''' <summary>
    ''' Rewrites importo in place, turning a thousands separator near the end into the decimal
    ''' separator when one to five characters follow it. A leading decimal separator first gets a 0
    ''' in front. Each check looks at the character a fixed distance from the right, from 6 down to
    ''' 2, and the checks run in sequence, so more than one separator in the tail can be converted.
    ''' </summary>
    Public Sub ControllaVirgola(ByRef importo As String)
        If IsNt(importo) Then Exit Sub

        Dim separatoreDecimale As String
        Dim formato As System.Globalization.NumberFormatInfo

        ' The leading-zero test uses the current culture's decimal separator, while the
        ' replacements below use the separators from ImpostazioniInternazionali, and the two can
        ' differ.
        formato = System.Globalization.CultureInfo.CurrentCulture.NumberFormat


        separatoreDecimale = formato.NumberDecimalSeparator


        If Left(importo, 1) = separatoreDecimale Then
            importo = "0" & importo

        End If
        ' The Len guard makes sure the character tested really is the sixth from the end, since on
        ' a shorter string Right returns the whole string.
        If Len(importo) >= 6 AndAlso Mid(Right(importo, 6), 1, 1) = ImpostazioniInternazionali.SeparatoreMigliaiaValuta Then
            importo = Mid(importo, 1, Len(importo) - 6) & ImpostazioniInternazionali.SeparatoreDecimaleValuta & Right(importo, 5)
        End If
        If Len(importo) >= 5 AndAlso Mid(Right(importo, 5), 1, 1) = ImpostazioniInternazionali.SeparatoreMigliaiaValuta Then
            importo = Mid(importo, 1, Len(importo) - 5) & ImpostazioniInternazionali.SeparatoreDecimaleValuta & Right(importo, 4)
        End If

        ' Example with "." as thousands and "," as decimal separator: "1.234" has "." fourth from
        ' the end, so it becomes "1" & "," & "234" = "1,234".
        If Len(importo) >= 4 AndAlso Mid(Right(importo, 4), 1, 1) = ImpostazioniInternazionali.SeparatoreMigliaiaValuta Then
            importo = Mid(importo, 1, Len(importo) - 4) & ImpostazioniInternazionali.SeparatoreDecimaleValuta & Right(importo, 3)
        End If

        If Len(importo) >= 3 AndAlso Mid(Right(importo, 3), 1, 1) = ImpostazioniInternazionali.SeparatoreMigliaiaValuta Then
            importo = Mid(importo, 1, Len(importo) - 3) & ImpostazioniInternazionali.SeparatoreDecimaleValuta & Right(importo, 2)
        End If

        ' Example with the same separators: "12.5" passes the checks above unchanged, then Right
        ' gives ".5", so it becomes "12,5".
        If Len(importo) >= 2 AndAlso Mid(Right(importo, 2), 1, 1) = ImpostazioniInternazionali.SeparatoreMigliaiaValuta Then
            importo = Mid(importo, 1, Len(importo) - 2) & ImpostazioniInternazionali.SeparatoreDecimaleValuta & Right(importo, 1)

        End If


    End Sub
    ''' <summary>
    ''' Same rewrite as ControllaVirgola with one more check, so a separator followed by up to six
    ''' characters is also converted.
    ''' </summary>
    Public Sub ControllaVirgolaSei(ByRef importo As String)
        If IsNt(importo) Then Exit Sub

        Dim separatoreDecimale As String
        Dim formato As System.Globalization.NumberFormatInfo

        formato = System.Globalization.CultureInfo.CurrentCulture.NumberFormat


        separatoreDecimale = formato.NumberDecimalSeparator


        If Left(importo, 1) = separatoreDecimale Then
            importo = "0" & importo

        End If
        ' Example with "." and ",": "3.141592" has "." seventh from the end and becomes
        ' "3,141592"; the later checks then find no separator in the tail.
        If Len(importo) >= 7 AndAlso Mid(Right(importo, 7), 1, 1) = ImpostazioniInternazionali.SeparatoreMigliaiaValuta Then
            importo = Mid(importo, 1, Len(importo) - 7) & ImpostazioniInternazionali.SeparatoreDecimaleValuta & Right(importo, 6)
        End If

        If Len(importo) >= 6 AndAlso Mid(Right(importo, 6), 1, 1) = ImpostazioniInternazionali.SeparatoreMigliaiaValuta Then
            importo = Mid(importo, 1, Len(importo) - 6) & ImpostazioniInternazionali.SeparatoreDecimaleValuta & Right(importo, 5)
        End If
        If Len(importo) >= 5 AndAlso Mid(Right(importo, 5), 1, 1) = ImpostazioniInternazionali.SeparatoreMigliaiaValuta Then
            importo = Mid(importo, 1, Len(importo) - 5) & ImpostazioniInternazionali.SeparatoreDecimaleValuta & Right(importo, 4)
        End If

        If Len(importo) >= 4 AndAlso Mid(Right(importo, 4), 1, 1) = ImpostazioniInternazionali.SeparatoreMigliaiaValuta Then
            importo = Mid(importo, 1, Len(importo) - 4) & ImpostazioniInternazionali.SeparatoreDecimaleValuta & Right(importo, 3)
        End If

        If Len(importo) >= 3 AndAlso Mid(Right(importo, 3), 1, 1) = ImpostazioniInternazionali.SeparatoreMigliaiaValuta Then
            importo = Mid(importo, 1, Len(importo) - 3) & ImpostazioniInternazionali.SeparatoreDecimaleValuta & Right(importo, 2)
        End If

        If Len(importo) >= 2 AndAlso Mid(Right(importo, 2), 1, 1) = ImpostazioniInternazionali.SeparatoreMigliaiaValuta Then
            importo = Mid(importo, 1, Len(importo) - 2) & ImpostazioniInternazionali.SeparatoreDecimaleValuta & Right(importo, 1)

        End If


    End Sub

    ''' <summary>
    ''' Advances the journal counter in the first row of contatorepd, returns it in Nr_Contatore and
    ''' shows it in a message. After each increment the value is compared with F_MAxPn, and the
    ''' routine loops back to L0 until the number is higher than the largest numerotransazione in
    ''' partitadoppia.
    ''' </summary>
    Public Sub AggiornaProgressivoPrimaNotaBP(ByRef Nr_Contatore As Double)
' L0 is the retry point, and each pass re-arms the handler, clears Err and reopens rrcd30.
L0:     On Error GoTo L2

        Err.Clear()

        ' rrcd30 is shared with the other counter routines here, so it is closed again before each
        ' retry and before leaving.
        rrcd30.Open("select * from contatorepd", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' An empty table gets a seed row with totals at 0 and dates set to 31 December two years
        ' before the current year.
        If rrcd30.EOF Then
            rrcd30.AddNew()
            With rrcd30
                .Fields("Contatore").Value = 0
                .Fields("iddate").Value = DateSerial(Year(Today) - 2, 12, 31)
                .Fields("Descrizione").Value = "Contatore Prima Nota" ' riempio solo il primo record
                .Fields("idDatainvio").Value = DateSerial(Year(Today) - 2, 12, 31)
                .Fields("UltimaPaginaLgg").Value = 0
                .Fields("UltimoProgrLgg").Value = 0
                .Fields("TotaleDare").Value = 0
                .Fields("TotaleAvere").Value = 0
                .Fields("ultimadatalgg").Value = DateSerial(Year(Today) - 2, 12, 31)
                .Fields("IdDataRiepilogativo").Value = DateSerial(Year(Today) - 2, 12, 31)
            End With


            ' The seed row is incremented and saved in the same Update, so a fresh table yields 1
            ' on the first pass.
            rrcd30.Fields("Contatore").Value = rrcd30.Fields("Contatore").Value + 1
            rrcd30.Update()

        Else
            ' With existing rows, only the first one is incremented.
            rrcd30.MoveFirst()
            rrcd30.Fields("Contatore").Value = rrcd30.Fields("Contatore").Value + 1
            rrcd30.Update()

        End If

' L2 is reached both by falling through with Err.Number 0 and by a runtime error.
L2:     Select Case Err.Number
            Case 0

                Nr_Contatore = rrcd30.Fields("Contatore").Value
                rrcd30.Close()
                If IsNt(Nr_Contatore) Then
                    GoTo L0
                Else
                    ' Example: a saved counter of 41 with a maximum transaction of 42 gives 41 <
                    ' 43, so the routine loops. It saves 42 and loops again, then stops at 43,
                    ' which the caller gets and the message shows.
                    If Nr_Contatore < F_MAxPn() + 1 Then
                        GoTo L0
                    End If
                End If

                MsgBox(S_InfoRcdNr() & Nr_Contatore)
                Exit Sub


            ' The known error branches close rrcd30 and resume at L0. Any other error shows a
            ' message, closes rrcd30 and leaves the sub.
            Case 3260
                rrcd30.Close()
                Resume L0

            Case 3197
                rrcd30.Close()
                Resume L0

            Case 3218
                rrcd30.Close()
                Resume L0

            Case Else
                MsgBox(Err.Number & " " & Err.Description & " Modifica Record  " & Nr_Contatore)
                rrcd30.Close()
                Exit Sub

        End Select


    End Sub
    ''' <summary>
    ''' Returns the highest numerotransazione in partitadoppia, or 0 when MAX gives null on an empty
    ''' table or IsNt rejects Id_sedeglobale. The journal counters use it as the floor their number
    ''' must exceed. It opens its own recordset and does not touch rrcd30.
    ''' </summary>
    Private Function F_MAxPn() As Double
        F_MAxPn = 0
        If IsNt(Id_sedeglobale) Then Exit Function

        Dim rs As New ADODB.Recordset
        With rs
            .Open("Select max(numerotransazione) as massimo from partitadoppia", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


            If Not .EOF Then
                If Not IsNt(.Fields("Massimo").Value) Then
                    F_MAxPn = .Fields("Massimo").Value
                End If

            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same counter advance as AggiornaProgressivoPrimaNotaBP without the confirmation message, and
    ''' the seed row leaves idDatainvio unset. The exit is the Exit Sub in the Case 0 branch,
    ''' reached once the number is above the floor.
    ''' </summary>
    Public Sub AggiornaProgressivoPrimaNota(ByRef Nr_Contatore As Double)
L0:     On Error GoTo L2

        Err.Clear()

        rrcd30.Open("select * from contatorepd", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd30.EOF Then
            rrcd30.AddNew()
            With rrcd30
                .Fields("Contatore").Value = 0
                .Fields("iddate").Value = DateSerial(Year(Today) - 2, 12, 31)
                .Fields("Descrizione").Value = "Contatore Prima Nota" ' riempio solo il primo record

                .Fields("UltimaPaginaLgg").Value = 0
                .Fields("UltimoProgrLgg").Value = 0
                .Fields("TotaleDare").Value = 0
                .Fields("TotaleAvere").Value = 0
                .Fields("ultimadatalgg").Value = DateSerial(Year(Today) - 2, 12, 31)
                .Fields("IdDataRiepilogativo").Value = DateSerial(Year(Today) - 2, 12, 31)
            End With


            rrcd30.Fields("Contatore").Value = rrcd30.Fields("Contatore").Value + 1
            rrcd30.Update()

            Nr_Contatore = 1

        Else
            rrcd30.MoveFirst()
            rrcd30.Fields("Contatore").Value = rrcd30.Fields("Contatore").Value + 1
            rrcd30.Update()

        End If


L2:     Select Case Err.Number
            Case 0
                ' On the Case 0 path the number handed back is reread from the row just saved.
                Nr_Contatore = rrcd30.Fields("Contatore").Value
                rrcd30.Close()
                If IsNt(Nr_Contatore) Then
                    GoTo L0
                Else

                    ' Same floor as in the BP routine: with a maximum of 42 the loop ends at 43.
                    If Nr_Contatore < F_MAxPn() + 1 Then

                        GoTo L0

                    End If

                End If
                Exit Sub


            Case 3260
                rrcd30.Close()
                Resume L0

            Case 3197
                rrcd30.Close()
                Resume L0

            Case 3218
                rrcd30.Close()
                Resume L0

            ' Unlike the BP routine, any other error is shown and then retried from L0 rather than
            ' ending the routine.
            Case Else
                MsgBox(Err.Number & " " & Err.Description & " Modifica Record  " & Nr_Contatore)
                rrcd30.Close()
                Resume L0

        End Select

    End Sub


    ''' <summary>
    ''' Increments one numbering column of the ivasezionale row whose id is Sezionale_Iva, picked by
    ''' tipoiva, returns the new number in Nr_Contatore and shows it. A tipoiva not matched below,
    ''' or a missing row, changes no column and leaves Nr_Contatore as passed. When Nome_Azienda is
    ''' "fondazione" in any letter case, the invoice and credit-note columns on the same side are
    ''' kept equal, so both document kinds share one sequence.
    ''' </summary>
    Public Sub AggiornaProgressivoIva(ByRef Sezionale_Iva As Double, ByRef tipoiva As String, ByRef Nr_Contatore As Double)


L0:     On Error GoTo L1

        ' A Sezionale_Iva rejected by IsNt leaves without opening the table.
        If Not IsNt(Sezionale_Iva) Then

        Else
            Exit Sub
        End If

        Err.Clear()
        ' The id is concatenated into the query held in the shared TblInput variable.
        TblInput = " select * from ivasezionale where id = " & Sezionale_Iva

        rrcd30.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd30.EOF Then

            rrcd30.MoveFirst()
            If tipoiva = "A" Then

                rrcd30.Fields("ultimaFatturaAcquisti").Value = rrcd30.Fields("ultimaFatturaAcquisti").Value + 1
                Nr_Contatore = rrcd30.Fields("ultimaFatturaAcquisti").Value
                ' Example for "fondazione": ultimaFatturaAcquisti 10 and Ultimaresoacquisti 7 both
                ' become 11 after an "A" call. A following "AR" call gives 12 to both.
                If LCase(Nome_Azienda) = "fondazione" Then
                    rrcd30.Fields("Ultimaresoacquisti").Value = Nr_Contatore
                End If
                MsgBox(S_InfoFatturaNr() & Nr_Contatore)

            End If
            If tipoiva = "AR" Then

                rrcd30.Fields("Ultimaresoacquisti").Value = rrcd30.Fields("Ultimaresoacquisti").Value + 1
                Nr_Contatore = rrcd30.Fields("Ultimaresoacquisti").Value
                If LCase(Nome_Azienda) = "fondazione" Then
                    rrcd30.Fields("ultimaFatturaAcquisti").Value = Nr_Contatore
                End If

                MsgBox(S_InfoAccreditoNr() & Nr_Contatore)


            End If
            If tipoiva = "VR" Then

                rrcd30.Fields("Ultimaresivendite").Value = rrcd30.Fields("Ultimaresivendite").Value + 1
                Nr_Contatore = rrcd30.Fields("Ultimaresivendite").Value
                If LCase(Nome_Azienda) = "fondazione" Then
                    rrcd30.Fields("ultimaFatturavendite").Value = Nr_Contatore
                End If
                MsgBox(S_InfoAccreditoNr() & Nr_Contatore)

            End If
            If tipoiva = "C" Then

                ' A null UltimoCorrispVendite is set to 0 before the increment, so a new register
                ' starts at 1; this counter has no paired column.
                If IsNt(rrcd30.Fields("UltimoCorrispVendite").Value) Then rrcd30.Fields("UltimoCorrispVendite").Value = 0
                rrcd30.Fields("UltimoCorrispVendite").Value = rrcd30.Fields("UltimoCorrispVendite").Value + 1
                Nr_Contatore = rrcd30.Fields("UltimoCorrispVendite").Value
                MsgBox("Corrispettivo Nr.  " & Nr_Contatore)

            End If
            ' "VD" and "V" share the sales invoice counter.
            If tipoiva = "VD" Or tipoiva = "V" Then


                rrcd30.Fields("ultimaFatturavendite").Value = rrcd30.Fields("ultimaFatturavendite").Value + 1
                Nr_Contatore = rrcd30.Fields("ultimaFatturavendite").Value
                If LCase(Nome_Azienda) = "fondazione" Then
                    rrcd30.Fields("Ultimaresivendite").Value = Nr_Contatore
                End If
                MsgBox(S_InfoFatturaNr() & Nr_Contatore)


            End If

            ' One Update saves every column changed above, including the paired one.
            rrcd30.Update()

        End If
        ' After a normal close, L1 sees Err.Number 0 and the routine ends.
        rrcd30.Close()
L1:     Select Case Err.Number
            Case 0


            Case 3260
                rrcd30.Close()
                Resume L0

            Case 3197
                rrcd30.Close()
                Resume L0

            Case 3218
                rrcd30.Close()
                Resume L0

            ' Unexpected errors are shown and retried from L0, which rereads the row and repeats
            ' the increment.
            Case Else
                MsgBox(Err.Number & " " & Err.Description & " Modifica Record  " & Nr_Contatore)
                rrcd30.Close()
                Resume L0

        End Select

    End Sub

    ''' <summary>
    ''' Same journal counter, without a message. Any error jumps to L1, which closes rrcd30, runs the
    ''' check against F_MAxPn and loops back to L0 while the number is not above the maximum.
    ''' </summary>
    Public Sub AggiornaProgressivoPrimaNotaserie(ByRef Nr_Contatore As Double)
' L0 re-arms the handler on each pass, and without an error the code below falls through into L1
' too.
L0:     On Error GoTo L1

        Err.Clear()

        rrcd30.Open("select * from contatorepd", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd30.EOF Then
            rrcd30.AddNew()
            With rrcd30
                .Fields("Contatore").Value = 0
                .Fields("iddate").Value = DateSerial(Year(Today) - 2, 12, 31)
                .Fields("Descrizione").Value = "Contatore Prima Nota" ' riempio solo il primo record
                .Fields("idDatainvio").Value = DateSerial(Year(Today) - 2, 12, 31)
                .Fields("UltimaPaginaLgg").Value = 0
                .Fields("UltimoProgrLgg").Value = 0
                .Fields("TotaleDare").Value = 0
                .Fields("TotaleAvere").Value = 0
                .Fields("ultimadatalgg").Value = DateSerial(Year(Today) - 2, 12, 31)
                .Fields("IdDataRiepilogativo").Value = DateSerial(Year(Today) - 2, 12, 31)
            End With


            rrcd30.Fields("Contatore").Value = rrcd30.Fields("Contatore").Value + 1
            rrcd30.Update()

        Else
            rrcd30.MoveFirst()
            rrcd30.Fields("Contatore").Value = rrcd30.Fields("Contatore").Value + 1
            rrcd30.Update()

        End If
        ' The value is read before Close, while the recordset still holds the row.
        Nr_Contatore = rrcd30.Fields("Contatore").Value
        rrcd30.Close()
' L1 can be reached with rrcd30 open or closed, depending on where an error struck, so Close runs
' only when the state shows it open. After an error before the counter was read, the check below
' uses whatever value Nr_Contatore already held.
L1:     If rrcd30.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd30.Close()
        Dim maxpn As Double
        ' The maximum is read once per pass; with maxpn 42 the loop stops when Nr_Contatore
        ' reaches 43.
        maxpn = F_MAxPn()


        If IsNt(Nr_Contatore) Then
            GoTo L0
        Else

            If Nr_Contatore < maxpn + 1 Then

                GoTo L0

            End If

        End If

    End Sub


    ''' <summary>
    ''' Proposes a date for a debit note: DataNota itself, moved forward to the latest date recorded
    ''' in contatoreND for its year when DataNota is earlier. When ControllaDate rejects DataNota,
    ''' the date comes from the row for the year after LaDataDef, or is DataNota plus one day when
    ''' that row is missing. A missing row for DataNota's year is created with Contatore 0.
    ''' </summary>
    Public Function LeggiDataNotaDebito(ByRef DataNota As Date) As Date
        LeggiDataNotaDebito = DataNota
        On Error Resume Next

        ' Errors from adding the anno column are skipped, so the statement can run on every call
        ' whether or not the column exists. On Error GoTo 0 then lets later errors reach the
        ' caller.
        EseguiSqlComm("alter table contatorend add anno int null")
        On Error GoTo 0

        If ControllaDate(DataNota) = False Then
            ' The year goes through the shared Stringa variable into the query, and only the first
            ' row by ID is read.
            Stringa = Year(LaDataDef) + 1
            rrcd30.Open("select * from contatoreND where anno = " & Stringa & " order by ID", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd30.EOF Then
                LeggiDataNotaDebito = rrcd30.Fields("iddate").Value
            Else
                ' DateSerial rolls an overflowing day into the next month or year, so the last day
                ' of December plus one gives the first of January.
                LeggiDataNotaDebito = DateSerial(Year(DataNota), Month(DataNota), DateAndTime.Day(DataNota) + 1)
            End If
            rrcd30.Close()
            Exit Function
        Else
            If IsNt(LeggiDataNotaDebito) Then LeggiDataNotaDebito = DateSerial(Year(Today), Month(Today), DateAndTime.Day(Today))
        End If

        Err.Clear()

        rrcd30.Open("select * from contatoreND where anno =" & Year(DataNota), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd30.EOF Then
            ' The new row has no iddate, so the date returned stays DataNota.
            rrcd30.AddNew()

            rrcd30.Fields("Anno").Value = Year(DataNota)
            rrcd30.Fields("Contatore").Value = 0
            rrcd30.Fields("Descrizione").Value = "Note di Debito" ' riempio solo il primo record

            rrcd30.Update()

        Else
            rrcd30.MoveFirst()
            If Not IsNt(rrcd30.Fields("iddate").Value) Then
                ' Example: with iddate on the 10th and DataNota on the 2nd of the same month, the
                ' 10th is returned, so the proposal is not earlier than the last date recorded for
                ' the year.
                If DataNota < rrcd30.Fields("iddate").Value Then LeggiDataNotaDebito = rrcd30.Fields("iddate").Value
            End If
        End If
        rrcd30.Close()
    End Function


    ''' <summary>
    ''' Returns True and moves DataNota forward to the stored iddate when DataNota is earlier than
    ''' the latest date recorded in contatoreND for its year. Otherwise it returns False and leaves
    ''' DataNota unchanged. A missing row for the year is created with Contatore 0, as in
    ''' LeggiDataNotaDebito.
    ''' </summary>
    Public Function ControllaDataNotaDebito(ByRef DataNota As Date) As Boolean
        ControllaDataNotaDebito = False
L0:     On Error GoTo L1

        Err.Clear()

        rrcd30.Open("select * from contatoreND where anno =" & Year(DataNota), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd30.EOF Then
            rrcd30.AddNew()

            rrcd30.Fields("Anno").Value = Year(DataNota)
            rrcd30.Fields("Contatore").Value = 0
            rrcd30.Fields("Descrizione").Value = "Note di Debito" ' riempio solo il primo record

            rrcd30.Update()

        Else
            rrcd30.MoveFirst()
            If Not IsNt(rrcd30.Fields("iddate").Value) Then
                If DataNota < rrcd30.Fields("iddate").Value Then
                    ControllaDataNotaDebito = True
                    DataNota = rrcd30.Fields("iddate").Value
                    ' This exit closes rrcd30 itself because it skips both the close and the
                    ' handler below.
                    rrcd30.Close()
                    Exit Function
                End If
            End If
        End If
        rrcd30.Close()
L1:     Select Case Err.Number
            Case 0


            Case 3260
                rrcd30.Close()
                Resume L0

            Case 3197
                rrcd30.Close()
                Resume L0

            Case 3218
                rrcd30.Close()
                Resume L0

            ' Unexpected errors are shown and retried from L0.
            Case Else
                MsgBox(Err.Number & " " & Err.Description & " Modifica Record  ")
                rrcd30.Close()
                Resume L0

        End Select
    End Function

    ''' <summary>
    ''' Issues the next debit-note number for the year of DataNota and records DataNota as the
    ''' year's iddate when it is later. That is the date LeggiDataNotaDebito and
    ''' ControllaDataNotaDebito compare against. A missing row is created and incremented in the
    ''' same Update, so the first note of a year gets 1.
    ''' </summary>
    Public Sub AggiornaProgressivoNotaDebito(ByRef Nr_Contatore As Double, ByRef DataNota As Date)
L0:     On Error GoTo L1

        Err.Clear()

        rrcd30.Open("select * from contatoreND where anno =" & Year(DataNota), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd30.EOF Then
            rrcd30.AddNew()

            rrcd30.Fields("Anno").Value = Year(DataNota)
            rrcd30.Fields("Contatore").Value = 0
            rrcd30.Fields("Descrizione").Value = "Note di Debito" ' riempio solo il primo record


        Else
            rrcd30.MoveFirst()

        End If
        rrcd30.Fields("Contatore").Value = rrcd30.Fields("Contatore").Value + 1
        Nr_Contatore = rrcd30.Fields("Contatore").Value
        ' A null iddate is filled first, so the comparison below has a date to work with.
        If IsNt(rrcd30.Fields("iddate").Value) Then
            rrcd30.Fields("iddate").Value = DataNota
        End If


        ' Example: with iddate on the 10th, a DataNota on the 15th moves iddate to the 15th, while
        ' one on the 5th leaves it at the 10th, so iddate only moves forward.
        If DataNota > rrcd30.Fields("iddate").Value Then
            rrcd30.Fields("iddate").Value = DataNota
        End If
        rrcd30.Update()

        rrcd30.Close()
L1:     Select Case Err.Number
            Case 0


            Case 3260
                rrcd30.Close()
                Resume L0

            Case 3197
                rrcd30.Close()
                Resume L0

            Case 3218
                rrcd30.Close()
                Resume L0

            ' Unexpected errors are shown and retried from L0, which reopens the row and
            ' increments again.
            Case Else
                MsgBox(Err.Number & " " & Err.Description & " Modifica Record  " & Nr_Contatore)
                rrcd30.Close()
                Resume L0

        End Select
    End Sub


End Module
