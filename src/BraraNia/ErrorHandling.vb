''' <summary>
''' Issues sequential numbers by reading a counter row through a pessimistic keyset recordset,
''' adding one, writing it back and returning the new value. It also normalises the separators in
''' typed amount strings. Yearly counters cover supplier and client commitments and debit notes,
''' there is a single prima nota counter, and per-section VAT numbers come from ivasezionale rows.
''' The prima nota, VAT and debit-note routines share the recordset rrcd30 and the connection cn, so
''' each opens and closes rrcd30 within one call. Their error handlers close the recordset and
''' resume at Inizio, which redoes the whole read-increment-write. The prima nota variants also
''' repeat until the counter exceeds the highest transaction number F_MAxPn finds for the current
''' site.
''' </summary>
Module ErrorHandling
    ''' <summary>
    ''' Returns the next yearly number from FornitoriImpegniContatore. When there is no row for the
    ''' year of data, one is created at 0 and then raised by one, so the first call in a year yields
    ''' 1 and a call after value 4 yields 5. Returns 0 without touching the table when IsNt reports
    ''' data as empty. The shared sql variable is overwritten.
    ''' </summary>
    Public Function ContatoreImpegnoF(ByRef data As Date) As Integer
        Dim rs As ADODB.Recordset
        ContatoreImpegnoF = 0
        If IsNt(data) = True Then Exit Function
        sql = " select * "
        sql = sql & vbCrLf & " from FornitoriImpegniContatore"
        sql = sql & vbCrLf & " where Anno =" & [Year](data)
        rs = New ADODB.Recordset
        ' The pessimistic lock holds the row from the edit until Update.
        rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' No row for this year: AddNew starts one at 0, so the shared increment below produces 1.
        If rs.EOF = True Then
            rs.AddNew()
            rs.Fields("Anno").Value = [Year](data)
            rs.Fields("Contatore").Value = 0
        End If
        rs.Fields("Contatore").Value = rs.Fields("Contatore").Value + 1
        ContatoreImpegnoF = rs.Fields("Contatore").Value
        rs.Update()
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Same read-increment-write as ContatoreImpegnoF, but on ClientiImpegniContatore, so client
    ''' and supplier commitment numbers run independently per year.
    ''' </summary>
    Public Function ContatoreImpegnoC(ByRef data As Date) As Integer
        Dim rs As ADODB.Recordset
        ContatoreImpegnoC = 0
        If IsNt(data) = True Then Exit Function
        sql = " select * "
        sql = sql & vbCrLf & " from ClientiImpegniContatore"
        sql = sql & vbCrLf & " where Anno =" & [Year](data)
        rs = New ADODB.Recordset
        rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = True Then
            rs.AddNew()
            rs.Fields("Anno").Value = [Year](data)
            rs.Fields("Contatore").Value = 0
        End If
        rs.Fields("Contatore").Value = rs.Fields("Contatore").Value + 1
        ContatoreImpegnoC = rs.Fields("Contatore").Value
        rs.Update()
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Rewrites importo in place so that a thousands separator among its last five characters
    ''' becomes the currency decimal separator. The five checks run from the sixth-last character to
    ''' the second-last, each on the string left by the one before. Example with
    ''' SeparatoreMigliaiaValuta giving '.' and SeparatoreDecimaleValuta giving ',': in '12.50' the
    ''' '.' is third from the end, so the Right(importo, 3) check builds '12' &amp; ',' &amp; '50' =
    ''' '12,50'.
    ''' </summary>
    Public Sub ControllaVirgola(ByRef importo As String)
        If IsNt(importo) = True Then Exit Sub
        Dim recinfo As System.Globalization.NumberFormatInfo = System.Globalization.CultureInfo.CurrentCulture.NumberFormat
        Dim SepDec As String = recinfo.NumberDecimalSeparator
        ' The leading-zero test uses the current culture's decimal separator, not
        ' SeparatoreDecimaleValuta; under a culture whose separator is ',', the input ',5' becomes
        ' '0,5'.
        If Left(importo, 1) = SepDec Then
            importo = "0" & importo
        End If
        ' When importo is shorter than six characters, Right returns all of it, so this tests its
        ' first character. Each check drops the separator with Mid and splices the decimal
        ' separator in before the last n-1 characters.
        If Mid(Right(importo, 6), 1, 1) = SeparatoreMigliaiaValuta() Then importo = Mid(importo, 1, Len(importo) - 6) & SeparatoreDecimaleValuta() & Right(importo, 5)
        If Mid(Right(importo, 5), 1, 1) = SeparatoreMigliaiaValuta() Then importo = Mid(importo, 1, Len(importo) - 5) & SeparatoreDecimaleValuta() & Right(importo, 4)
        If Mid(Right(importo, 4), 1, 1) = SeparatoreMigliaiaValuta() Then importo = Mid(importo, 1, Len(importo) - 4) & SeparatoreDecimaleValuta() & Right(importo, 3)
        If Mid(Right(importo, 3), 1, 1) = SeparatoreMigliaiaValuta() Then importo = Mid(importo, 1, Len(importo) - 3) & SeparatoreDecimaleValuta() & Right(importo, 2)
        If Mid(Right(importo, 2), 1, 1) = SeparatoreMigliaiaValuta() Then importo = Mid(importo, 1, Len(importo) - 2) & SeparatoreDecimaleValuta() & Right(importo, 1)
    End Sub
    ''' <summary>
    ''' Same normalisation as ControllaVirgola with one more position: the checks start at the
    ''' seventh-last character, so a separator followed by up to six digits is taken as decimal.
    ''' With the same separators, '1.234567' becomes '1,234567'.
    ''' </summary>
    Public Sub ControllaVirgolaSei(ByRef importo As String)
        If IsNt(importo) = True Then Exit Sub
        Dim recinfo As System.Globalization.NumberFormatInfo = System.Globalization.CultureInfo.CurrentCulture.NumberFormat
        Dim SepDec As String = recinfo.NumberDecimalSeparator
        If Left(importo, 1) = SepDec Then
            importo = "0" & importo
        End If
        If Mid(Right(importo, 7), 1, 1) = SeparatoreMigliaiaValuta() Then importo = Mid(importo, 1, Len(importo) - 7) & SeparatoreDecimaleValuta() & Right(importo, 6)
        If Mid(Right(importo, 6), 1, 1) = SeparatoreMigliaiaValuta() Then importo = Mid(importo, 1, Len(importo) - 6) & SeparatoreDecimaleValuta() & Right(importo, 5)
        If Mid(Right(importo, 5), 1, 1) = SeparatoreMigliaiaValuta() Then importo = Mid(importo, 1, Len(importo) - 5) & SeparatoreDecimaleValuta() & Right(importo, 4)
        If Mid(Right(importo, 4), 1, 1) = SeparatoreMigliaiaValuta() Then importo = Mid(importo, 1, Len(importo) - 4) & SeparatoreDecimaleValuta() & Right(importo, 3)
        If Mid(Right(importo, 3), 1, 1) = SeparatoreMigliaiaValuta() Then importo = Mid(importo, 1, Len(importo) - 3) & SeparatoreDecimaleValuta() & Right(importo, 2)
        If Mid(Right(importo, 2), 1, 1) = SeparatoreMigliaiaValuta() Then importo = Mid(importo, 1, Len(importo) - 2) & SeparatoreDecimaleValuta() & Right(importo, 1)
    End Sub


    ''' <summary>
    ''' Gives the next prima nota number from the contatorepd row, creating that row if the table is
    ''' empty, and shows the number in a message box. The value is returned through Nr_Contatore,
    ''' and the sub ends only when it exceeds the highest numerotransazione that F_MAxPn finds for
    ''' the site.
    ''' </summary>
    Public Sub AggiornaProgressivoPrimaNotaBP(ByRef Nr_Contatore As Double)

        On Error GoTo L2
Inizio:
        Err.Clear()
        rrcd30.Open("select * from contatorepd", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd30.EOF = True Then
            rrcd30.AddNew()

            With rrcd30
                .Fields("Contatore").Value = 0
                ' A new counter row gets its date fields set to 31 December two years before the
                ' current year, and its totals, page and progressive fields set to 0.
                .Fields("iddate").Value = DateSerial([Year](Today) - 2, 12, 31)
                .Fields("Descrizione").Value = "Contatore Prima Nota"
                .Fields("idDatainvio").Value = DateSerial([Year](Today) - 2, 12, 31)
                .Fields("UltimaPaginaLgg").Value = 0
                .Fields("UltimoProgrLgg").Value = 0
                .Fields("TotaleDare").Value = 0
                .Fields("TotaleAvere").Value = 0
                .Fields("ultimadatalgg").Value = DateSerial([Year](Today) - 2, 12, 31)
                .Fields("IdDataRiepilogativo").Value = DateSerial([Year](Today) - 2, 12, 31)

            End With
            ' A freshly created row therefore yields 1 on its first use.
            rrcd30.Fields("Contatore").Value = rrcd30.Fields("Contatore").Value + 1
            rrcd30.Update()
        Else
            ' Only the first row of contatorepd is incremented.
            rrcd30.MoveFirst()
            rrcd30.Fields("Contatore").Value = rrcd30.Fields("Contatore").Value + 1
            rrcd30.Update()
        End If
' Normal flow falls into this label with Err.Number 0 and the recordset still open, which is why
' Case 0 reads Contatore before closing.
L2:
        Select Case Err.Number
            Case 0
                Nr_Contatore = rrcd30.Fields("Contatore").Value
                rrcd30.Close()
                If IsNt(Nr_Contatore) = True Then GoTo Inizio

                ' Each return to Inizio increments the stored counter again until it passes the
                ' highest used transaction number. If the first pass gives 5 and the maximum is 7,
                ' the passes producing 6 and 7 also go back, and 8 is kept.
                If Nr_Contatore < F_MAxPn() + 1 Then GoTo Inizio

                MsgBox(S_InfoRcdNr() & CStr(Nr_Contatore))
            ' Codes 3260, 3197 and 3218 close the recordset and restart silently; any other error
            ' is shown first and then also restarts.
            Case 3260
                rrcd30.Close()
                Resume Inizio
            Case 3197
                rrcd30.Close()
                Resume Inizio
            Case 3218
                rrcd30.Close()
                Resume Inizio
            Case Else
                MsgBox(CStr(Err.Number) & " " & Err.Description & " Modifica Record  " & CStr(Nr_Contatore))
                rrcd30.Close()
                Resume Inizio
        End Select
    End Sub
    ''' <summary>
    ''' Returns the highest numerotransazione in partitadoppia for Id_sedeGlobale. It returns 0 when
    ''' the site is empty, when there are no rows or when the maximum is null.
    ''' </summary>
    Private Function F_MAxPn() As Double

        F_MAxPn = 0
        If IsNt(Id_sedeGlobale) = True Then Exit Function

        Dim rrdett As New ADODB.Recordset

        rrdett.Open("Select max(numerotransazione) as massimo from partitadoppia where idsede = " & Id_sedeGlobale, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrdett.EOF = False Then
            If IsNt(rrdett.Fields("Massimo").Value) = False Then F_MAxPn = rrdett.Fields("Massimo").Value
        End If

        rrdett.Close()
        rrdett = Nothing

    End Function
    ''' <summary>
    ''' Same as AggiornaProgressivoPrimaNotaBP without the final message box, so the caller learns
    ''' the number only through Nr_Contatore.
    ''' </summary>
    Public Sub AggiornaProgressivoPrimaNota(ByRef Nr_Contatore As Double)

        On Error GoTo L2
Inizio:
        Err.Clear()
        rrcd30.Open("select * from contatorepd", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd30.EOF = True Then
            rrcd30.AddNew()

            With rrcd30
                .Fields("Contatore").Value = 0
                .Fields("iddate").Value = DateSerial([Year](Today) - 2, 12, 31)
                .Fields("Descrizione").Value = "Contatore Prima Nota"
                .Fields("idDatainvio").Value = DateSerial([Year](Today) - 2, 12, 31)
                .Fields("UltimaPaginaLgg").Value = 0
                .Fields("UltimoProgrLgg").Value = 0
                .Fields("TotaleDare").Value = 0
                .Fields("TotaleAvere").Value = 0
                .Fields("ultimadatalgg").Value = DateSerial([Year](Today) - 2, 12, 31)
                .Fields("IdDataRiepilogativo").Value = DateSerial([Year](Today) - 2, 12, 31)

            End With
            rrcd30.Fields("Contatore").Value = rrcd30.Fields("Contatore").Value + 1
            rrcd30.Update()
        Else
            rrcd30.MoveFirst()
            rrcd30.Fields("Contatore").Value = rrcd30.Fields("Contatore").Value + 1
            rrcd30.Update()
        End If
L2:
        Select Case Err.Number
            Case 0
                Nr_Contatore = rrcd30.Fields("Contatore").Value
                rrcd30.Close()
                If IsNt(Nr_Contatore) = True Then GoTo Inizio

                ' Going back to Inizio increments the stored counter again, so numbers already
                ' used as transaction numbers for the site are skipped.
                If Nr_Contatore < F_MAxPn() + 1 Then GoTo Inizio

            Case 3260
                rrcd30.Close()
                Resume Inizio
            Case 3197
                rrcd30.Close()
                Resume Inizio
            Case 3218
                rrcd30.Close()
                Resume Inizio
            Case Else
                MsgBox(CStr(Err.Number) & " " & Err.Description & " Modifica Record  " & CStr(Nr_Contatore))
                rrcd30.Close()
                Resume Inizio
        End Select
    End Sub
    ''' <summary>
    ''' Increments the counter chosen by tipoiva on the ivasezionale row whose id is Sezionale_Iva,
    ''' returns it in Nr_Contatore and shows it in a message box. A null section exits at once. A
    ''' missing row or an unlisted tipoiva changes no counter and leaves Nr_Contatore as passed in.
    ''' </summary>
    Public Sub AggiornaProgressivoIva(ByRef Sezionale_Iva As Double, ByRef tipoiva As String, ByRef Nr_Contatore As Double)

        On Error GoTo L1
        If IsNt(Sezionale_Iva) = False Then
        Else
            Exit Sub
        End If
Inizio:

        Err.Clear()
        TblInput = " select * from ivasezionale where id = " & Sezionale_Iva
        rrcd30.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If rrcd30.EOF = False Then
            rrcd30.MoveFirst()
            ' 'A' numbers purchase invoices. When Nome_Azienda is 'fondazione' in any letter case,
            ' the purchase-return counter is set to the same number, so both series share one
            ' sequence.
            If tipoiva = "A" Then
                rrcd30.Fields("ultimaFatturaAcquisti").Value = rrcd30.Fields("ultimaFatturaAcquisti").Value + 1
                Nr_Contatore = rrcd30.Fields("ultimaFatturaAcquisti").Value
                If LCase(Nome_Azienda) = "fondazione" Then
                    rrcd30.Fields("Ultimaresoacquisti").Value = Nr_Contatore
                End If
                MsgBox(S_InfoFatturaNr() & CStr(Nr_Contatore))
            End If
            ' 'AR' is the mirror case: the return counter advances and, for 'fondazione', the
            ' invoice counter is copied from it.
            If tipoiva = "AR" Then
                rrcd30.Fields("Ultimaresoacquisti").Value = rrcd30.Fields("Ultimaresoacquisti").Value + 1
                Nr_Contatore = rrcd30.Fields("Ultimaresoacquisti").Value
                If LCase(Nome_Azienda) = "fondazione" Then
                    rrcd30.Fields("ultimaFatturaAcquisti").Value = Nr_Contatore
                End If
                MsgBox(S_InfoAccreditoNr() & CStr(Nr_Contatore))
            End If
            If tipoiva = "VR" Then
                rrcd30.Fields("Ultimaresivendite").Value = rrcd30.Fields("Ultimaresivendite").Value + 1
                Nr_Contatore = rrcd30.Fields("Ultimaresivendite").Value
                If LCase(Nome_Azienda) = "fondazione" Then
                    rrcd30.Fields("ultimaFatturavendite").Value = Nr_Contatore
                End If
                MsgBox(S_InfoAccreditoNr() & CStr(Nr_Contatore))
            End If
            ' 'C' treats a null counter as 0, so the first number in a fresh section is 1.
            If tipoiva = "C" Then
                If IsNt(rrcd30.Fields("UltimoCorrispVendite").Value) = True Then
                    rrcd30.Fields("UltimoCorrispVendite").Value = 0
                End If
                rrcd30.Fields("UltimoCorrispVendite").Value = rrcd30.Fields("UltimoCorrispVendite").Value + 1
                Nr_Contatore = rrcd30.Fields("UltimoCorrispVendite").Value
                MsgBox("Corrispettivo Nr.  " & CStr(Nr_Contatore))
            End If
            ' 'VD' and 'V' share the sales invoice counter.
            If tipoiva = "VD" Or tipoiva = "V" Then
                rrcd30.Fields("ultimaFatturavendite").Value = rrcd30.Fields("ultimaFatturavendite").Value + 1
                Nr_Contatore = rrcd30.Fields("ultimaFatturavendite").Value
                If LCase(Nome_Azienda) = "fondazione" Then
                    rrcd30.Fields("Ultimaresivendite").Value = Nr_Contatore
                End If
                MsgBox(S_InfoFatturaNr() & CStr(Nr_Contatore))
            End If
            ' Every field change made above is written in this one Update, so paired counters are
            ' stored together.
            rrcd30.Update()
        End If
        rrcd30.Close()

' After a normal run Err.Number is 0 and the sub returns; the listed codes retry from Inizio,
' reopening the same row.
L1:
        Select Case Err.Number
            Case 0
                Exit Sub
            Case 3260
                rrcd30.Close()
                Resume Inizio
            Case 3197
                rrcd30.Close()
                Resume Inizio
            Case 3218
                rrcd30.Close()
                Resume Inizio
            Case Else
                MsgBox(CStr(Err.Number) & " " & Err.Description & " Modifica Record  " & CStr(Nr_Contatore))
                rrcd30.Close()
                Resume Inizio
        End Select


    End Sub

    ''' <summary>
    ''' Same counter as AggiornaProgressivoPrimaNota, but the recordset is closed before the
    ''' handler, and the transaction-number check runs after it.
    ''' </summary>
    Public Sub AggiornaProgressivoPrimaNotaserie(ByRef Nr_Contatore As Double)

        On Error GoTo L1
Inizio:
        Err.Clear()
        rrcd30.Open("select * from contatorepd", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If rrcd30.EOF = True Then
            rrcd30.AddNew()


            With rrcd30
                .Fields("Contatore").Value = 0
                .Fields("iddate").Value = DateSerial([Year](Today) - 2, 12, 31)
                .Fields("Descrizione").Value = "Contatore Prima Nota"
                .Fields("idDatainvio").Value = DateSerial([Year](Today) - 2, 12, 31)
                .Fields("UltimaPaginaLgg").Value = 0
                .Fields("UltimoProgrLgg").Value = 0
                .Fields("TotaleDare").Value = 0
                .Fields("TotaleAvere").Value = 0
                .Fields("ultimadatalgg").Value = DateSerial([Year](Today) - 2, 12, 31)
                .Fields("IdDataRiepilogativo").Value = DateSerial([Year](Today) - 2, 12, 31)

            End With
            rrcd30.Fields("Contatore").Value = rrcd30.Fields("Contatore").Value + 1
            rrcd30.Update()
        Else
            rrcd30.MoveFirst()
            rrcd30.Fields("Contatore").Value = rrcd30.Fields("Contatore").Value + 1
            rrcd30.Update()
        End If
        Nr_Contatore = rrcd30.Fields("Contatore").Value

        rrcd30.Close()
L1:
        ' On an error, the three listed codes retry silently and any other is shown first. The
        ' recordset is closed only if it is still open, since the error may come from Open itself
        ' or may arise after the normal Close.
        If Err.Number <> 0 Then
            If Err.Number <> 3260 And Err.Number <> 3197 And Err.Number <> 3218 Then MsgBox(CStr(Err.Number) & " " & Err.Description & " Modifica Record  " & CStr(Nr_Contatore))
            If rrcd30.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd30.Close()
            Resume Inizio
        End If
        Dim massimo As Double
        massimo = F_MAxPn()
        ' Retries reuse Inizio with the error handler still active, so each pass reads, increments
        ' and checks again until Nr_Contatore exceeds massimo.
        If IsNt(Nr_Contatore) = True Then GoTo Inizio

        If Nr_Contatore < massimo + 1 Then GoTo Inizio

    End Sub
    ''' <summary>
    ''' Returns a date for a new debit note that is never earlier than the iddate already stored for
    ''' the year of DataNota. Runs under On Error Resume Next, so a failing statement is skipped and
    ''' the function keeps going with whatever value it has.
    ''' </summary>
    Public Function LeggiDataNotaDebito(ByRef DataNota As Date) As Date
        ' Impostiamo data solo se + grande di ult reg
        'ContatoreND
        On Error Resume Next
        LeggiDataNotaDebito = DataNota

        ' The anno column is added on every call; under Resume Next a failure here does not stop
        ' the function.
        EseguiSqlComm("alter table contatorend add anno int null")


        ' When ControllaDate returns False, the date comes from the counter row for the year after
        ' DataDef. If that row exists its iddate is used; otherwise the result is DataNota plus
        ' one day, with DateSerial rolling day 32 over into the next month.
        If ControllaDate(DataNota, DataNota, VariabiliComuni.Id_Progetto, Id_sedeGlobale) = False Then
            Stringa = CStr([Year](DataDef) + 1)

            rrcd30.Open("select * from contatoreND where anno = " & Stringa & " order by ID", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd30.EOF = False Then
                LeggiDataNotaDebito = rrcd30.Fields("iddate").Value
            Else
                LeggiDataNotaDebito = DateSerial([Year](DataNota), Month(DataNota), DateAndTime.Day(DataNota) + 1)
            End If
            rrcd30.Close()

            Exit Function
        End If
        ' An empty result falls back to today's date.
        If IsNt(LeggiDataNotaDebito) = True Then
            LeggiDataNotaDebito = DateSerial([Year](Today), [Month](Today), DateAndTime.Day(Today))
        End If
        Err.Clear()
        rrcd30.Open("select * from contatoreND where anno =" & Year(DataNota), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' A missing row for the year is created with counter 0 and no iddate, so the date passes
        ' through unchanged.
        If rrcd30.EOF = True Then
            rrcd30.AddNew()
            rrcd30.Fields("Anno").Value = Year(DataNota)
            rrcd30.Fields("Contatore").Value = 0
            rrcd30.Fields("Descrizione").Value = "Note di Debito"
            rrcd30.Update()
        Else
            rrcd30.MoveFirst()
            If IsNt(rrcd30.Fields("iddate").Value) = False Then
                ' A stored iddate later than DataNota replaces the result; an equal or earlier one
                ' leaves DataNota.
                If DataNota < rrcd30.Fields("iddate").Value Then
                    LeggiDataNotaDebito = rrcd30.Fields("iddate").Value
                End If
            End If
        End If
        rrcd30.Close()

    End Function
    ''' <summary>
    ''' Returns True and moves DataNota forward to the stored iddate when DataNota falls before it;
    ''' otherwise returns False and leaves DataNota as it is. Creates the year's row with counter 0
    ''' when it is missing.
    ''' </summary>
    Public Function ControllaDataNotaDebito(ByRef DataNota As Date) As Boolean
        ' Impostiamo data solo se + grande di ult reg
        'ContatoreND

        On Error GoTo L1

        ControllaDataNotaDebito = False
Inizio:
        Err.Clear()
        rrcd30.Open("select * from contatoreND where anno =" & Year(DataNota), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd30.EOF = True Then
            rrcd30.AddNew()
            rrcd30.Fields("Anno").Value = Year(DataNota)
            rrcd30.Fields("Contatore").Value = 0
            rrcd30.Fields("Descrizione").Value = "Note di Debito"
            rrcd30.Update()
        Else
            rrcd30.MoveFirst()
            If IsNt(rrcd30.Fields("iddate").Value) = False Then
                If DataNota < rrcd30.Fields("iddate").Value Then
                    ControllaDataNotaDebito = True
                    DataNota = rrcd30.Fields("iddate").Value
                    ' This exit closes the recordset itself because it bypasses the handler below.
                    rrcd30.Close()
                    Exit Function
                End If
            End If
        End If

        rrcd30.Close()

L1:
        Select Case Err.Number
            Case 0
                Exit Function
            Case 3260
                rrcd30.Close()
                Resume Inizio
            Case 3197
                rrcd30.Close()
                Resume Inizio
            Case 3218
                rrcd30.Close()
                Resume Inizio
            Case Else
                MsgBox(CStr(Err.Number) & " " & Err.Description & " Modifica Record  ")
                rrcd30.Close()
                Resume Inizio
        End Select


    End Function

    ''' <summary>
    ''' Increments the debit-note counter for the year of DataNota, returns it in Nr_Contatore and
    ''' keeps in iddate the latest note date seen that year. A new year starts at 0, so its first
    ''' note gets 1.
    ''' </summary>
    Public Sub AggiornaProgressivoNotaDebito(ByRef Nr_Contatore As Double, ByRef DataNota As Date)

        On Error GoTo L1
Inizio:
        Err.Clear()
        rrcd30.Open("select * from contatoreND where anno =" & Year(DataNota), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd30.EOF = True Then
            rrcd30.AddNew()

            rrcd30.Fields("Anno").Value = Year(DataNota)
            rrcd30.Fields("Contatore").Value = 0
            rrcd30.Fields("Descrizione").Value = "Note di Debito"
        Else
            rrcd30.MoveFirst()
        End If

        rrcd30.Fields("Contatore").Value = rrcd30.Fields("Contatore").Value + 1
        Nr_Contatore = rrcd30.Fields("Contatore").Value

        ' A new row has no iddate, so it takes DataNota. After that, iddate only moves forward,
        ' and an earlier DataNota leaves it as it is.
        If IsNt(rrcd30.Fields("iddate").Value) = True Then
            rrcd30.Fields("iddate").Value = DataNota
        End If
        If DataNota > rrcd30.Fields("iddate").Value Then
            rrcd30.Fields("iddate").Value = DataNota
        End If

        rrcd30.Update()
        rrcd30.Close()
L1:
        Select Case Err.Number
            Case 0
                Exit Sub
            Case 3260
                rrcd30.Close()
                Resume Inizio
            Case 3197
                rrcd30.Close()
                Resume Inizio
            Case 3218
                rrcd30.Close()
                Resume Inizio
            Case Else
                MsgBox(CStr(Err.Number) & " " & Err.Description & " Modifica Record  " & CStr(Nr_Contatore))
                rrcd30.Close()
                Resume Inizio
        End Select


    End Sub
End Module
