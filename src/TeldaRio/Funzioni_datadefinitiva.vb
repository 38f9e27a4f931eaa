' Computes the limit dates for accounting work from the closing date stored in contatorepd.iddate.
' F_DataBilancio reads that date, with a fixed fallback, and LaDataDef, F_DataEsercizio,
' ControllaDate and the two DataStartElaborazione builders derive their results from it.
' F_DataIvaUltima and F_DataIvaDef read per-section VAT dates from ivasezionale and pick columns
' by register code. DataDefinitivaLeggi and DataDefinitivaLeggiNC both open and close the shared
' recordset rrcd23, so it must be closed before either is called. The remaining functions query
' partitadoppia and LggProgetto for project counters and transaction-date bounds.
Imports VB = Microsoft.VisualBasic

Module Funzioni_datadefinitiva

    ''' <summary>
    ''' Starts from LaDataDef. A null section or register code exits before the result is assigned,
    ''' so the function returns the default Date value rather than LaDataDef.
    ''' </summary>
    Public Function F_DataIvaUltima(ByRef C_Sezionale As Object, ByRef C_Reg As Object) As Date

        Dim Rs As New ADODB.Recordset
        Dim Data As Date

        Data = LaDataDef()
        On Error Resume Next

        If IsNt(C_Sezionale) = True Then Exit Function
        If IsNt(C_Reg) = True Then Exit Function


        TblInput = " select * from ivasezionale where id = " & Val(C_Sezionale)
        With Rs
            .Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If .EOF = False Then


                ' "A" and "AR" take the same branch, and so do "V", "VR" and "VD". An unknown code
                ' keeps LaDataDef.
                If C_Reg = "A" Then


                    Data = !UltimaDataAcquisti

                    ' DateDiff is negative when the second date is earlier. For example, if
                    ' UltimaDataAcquistir is 91 days before UltimaDataAcquisti, the diff is -91
                    ' and the earlier date wins. Under Resume Next, a null date makes CDate fail,
                    ' so the line is skipped and the first value is kept.
                    If DateDiff("d", CDate(Rs!UltimaDataAcquisti), CDate(Rs!UltimaDataAcquistir)) < 0 Then
                        Data = !UltimaDataAcquistir
                    End If


                ElseIf C_Reg = "AR" Then

                    Data = !UltimaDataAcquisti

                    If DateDiff("d", CDate(Rs!UltimaDataAcquisti), CDate(Rs!UltimaDataAcquistir)) < 0 Then
                        Data = !UltimaDataAcquistir
                    End If

                ElseIf C_Reg = "C" Then


                    ' Only this branch guards against a null first date before assigning it.
                    If IsNt(!UltimaDataCorrispettiviV) = False Then
                        Data = !UltimaDataCorrispettiviV
                    End If


                    If DateDiff("d", CDate(Rs!UltimaDataCorrispettiviV), CDate(Rs!UltimaDataCorrispettiviR)) < 0 Then
                        Data = !UltimaDataCorrispettiviR
                    End If

                ElseIf C_Reg = "V" Then



                    Data = !UltimaDataVendite

                    If DateDiff("d", CDate(Rs!UltimaDataVendite), CDate(Rs!UltimaDataVenditeR)) < 0 Then
                        Data = !UltimaDataVenditeR
                    End If


                ElseIf C_Reg = "VR" Or C_Reg = "VD" Then


                    Data = !UltimaDataVendite

                    If DateDiff("d", CDate(Rs!UltimaDataVendite), CDate(Rs!UltimaDataVenditeR)) < 0 Then
                        Data = !UltimaDataVenditeR
                    End If

                End If

            End If
            .Close()
        End With

        F_DataIvaUltima = Data

    End Function

    ''' <summary>
    ''' Returns the "r" column for the register code, limited so that it is never later than
    ''' LaDataDef. A null input returns the default Date value.
    ''' </summary>
    Public Function F_DataIvaDef(ByRef C_Sezionale As Object, ByRef C_Reg As Object) As Date

        Dim Rs As New ADODB.Recordset
        Dim Data As Date

        Data = LaDataDef()
        On Error Resume Next

        If IsNt(C_Sezionale) = True Then Exit Function
        If IsNt(C_Reg) = True Then Exit Function


        TblInput = " select * from ivasezionale where id = " & Val(C_Sezionale)
        With Rs
            .Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If .EOF = False Then


                If C_Reg = "A" Then


                    Data = !UltimaDataAcquistir


                ElseIf C_Reg = "AR" Then


                    Data = !UltimaDataAcquistir

                ElseIf C_Reg = "C" Then


                    Data = !UltimaDataCorrispettivir

                ElseIf C_Reg = "V" Then

                    Data = !UltimaDataVenditeR

                ElseIf C_Reg = "VR" Or C_Reg = "VD" Then

                    Data = !UltimaDataVenditeR

                End If

            End If
            .Close()
        End With

        If IsNt(Data) Then Data = LaDataDef()
        ' If the column date is 10 days past the closing date, DateDiff gives -10 and the closing
        ' date is returned instead.
        If DateDiff("d", Data, LaDataDef()) < 0 Then Data = LaDataDef()
        F_DataIvaDef = Data

    End Function
    ''' <summary>
    ''' Returns the Saturday on or before 1 January of Anno, or 1 January of the current year when
    ''' Anno is null.
    ''' </summary>
    Public Function F_FirstDateYear(ByRef Anno As Object) As Date
        Dim dFirstWeekday As Date
        Dim iDayNumber As Integer


        If IsNt(Anno) = True Then
            F_FirstDateYear = DateSerial(Year(Today), 1, 1)
        Else
            dFirstWeekday = DateSerial(Anno, 1, 1)

            iDayNumber = DatePart(DateInterval.Weekday, dFirstWeekday)
            F_FirstDateYear = DateSerial(Anno, 1, 1)
            ' With Sunday as weekday 1, a Wednesday 1 January gives 4, and day 1-4 = -3 rolls back
            ' to the previous 28 December, a Saturday. A Saturday 1 January (7) is kept, since 1-7
            ' would go back a further week.
            If iDayNumber <> vbSaturday Then
                F_FirstDateYear = DateSerial(Anno, 1, 1 - iDayNumber)
            End If
        End If

    End Function
    ''' <summary>
    ''' Returns True if any row of the transaction has a non-null Correzione or a date before the
    ''' start of the current fiscal year. Null arguments return False.
    ''' </summary>
    Public Function F_RegDef(ByRef N_Reg As Object, ByRef C_Sede As Object) As Boolean
        'Protezione
        Dim rs As New ADODB.Recordset

        F_RegDef = False

        If IsNt(N_Reg) = True Then Exit Function
        If IsNt(C_Sede) = True Then Exit Function


        On Error Resume Next
        With rs

            .Open("Select * from partitadoppia  where numerotransazione =" & Val(N_Reg), cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            Do While .EOF = False
                Dim dataelaborazione As Date
                Dim In_progetto As Double, DataU As Date


                In_progetto = !IdProgetto

                ' F_DataEsercizio is 1 January of the year after the balance closing date.
                DataU = F_DataEsercizio()

                dataelaborazione = !dataTransazione

                If IsNt(!Correzione) = False Then F_RegDef = True
                If dataelaborazione < DataU Then
                    F_RegDef = True
                End If


                .MoveNext()

            Loop

            .Close()
        End With


    End Function
    ''' <summary>
    ''' Returns the highest progrLgg for the project dated strictly before Datainizio, or 0 when
    ''' there is none or the maximum is null.
    ''' </summary>
    Public Function F_ProgrProgetto(ByRef Datainizio As Object, ByRef C_Progetto As Object) As Double
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'PROTEZIONI
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        F_ProgrProgetto = 0
        If IsNt(C_Progetto) = True Then Exit Function
        If IsNt(Datainizio) = True Then Exit Function
        Dim rs As New ADODB.Recordset
        Dim TblInput As String


        TblInput = "Select max(progrLgg) as progrLgg from LggProgetto"
        TblInput = TblInput & " where dataLgg <" & StringaData(Datainizio)
        TblInput = TblInput & " and idprogetto = " & Val(C_Progetto)

        rs.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            If IsNt(rs!ProgrLgg) = False Then F_ProgrProgetto = rs!ProgrLgg
        End If

        rs.Close()

    End Function
    Public Function F_DataBilancio() As Date
        'Data del bilancio
        Dim rs As New ADODB.Recordset, Data As Date

        On Error Resume Next

        ' This fallback is kept when contatorepd is empty or the read fails.
        Data = CDate("31/12/1990")

        rs.Open("Select * from contatorepd ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            ' Only the first row of contatorepd is used.
            Data = rs!iddate
        End If
        rs.Close()

        F_DataBilancio = Data
    End Function
    ''' <summary>
    ''' A date equal to the closing date is also rejected, so only later dates pass.
    ''' </summary>
    Public Function ControllaDate(ByVal Cdata As Date) As Boolean
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '                       Effettua le protezione delle date  +                       '
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ControllaDate = True
        Dim Data As Date


        If IsNt(Cdata) = True Then ControllaDate = False : Exit Function

        Data = F_DataBilancio()


        If Cdata <= Data Then
            ControllaDate = False
            Exit Function
        End If

    End Function
    Public Function F_DataEsercizio() As Date
        'Data dell'esercizio per percorso
        Dim rs As New ADODB.Recordset
        Dim xindex As Integer

        On Error Resume Next

        ' A closing date in year Y gives 1 January of Y+1.
        xindex = Year(F_DataBilancio()) + 1

        F_DataEsercizio = DateSerial(xindex, 1, 1)

    End Function
    Public Function LaDataDef() As Date
        LaDataDef = F_DataBilancio()
    End Function
    ''' <summary>
    ''' Builds a T-SQL CONVERT(DATETIME, 'y-m-d', 102) expression from the closing date, with month
    ''' and day not zero-padded. It calls LaDataDef three times, and so queries contatorepd three
    ''' times. The Cambi variant below reads the date once.
    ''' </summary>
    Public Function DataStartElaborazione() As String

        DataStartElaborazione = " CONVERT(DATETIME, '" & Year(LaDataDef()) & "-" & Month(LaDataDef) & "-" & DateAndTime.Day(LaDataDef) & "', 102)"

    End Function
    Public Function DataStartElaborazioneCambi() As String

        Dim dat As Date
        dat = LaDataDef()

        DataStartElaborazioneCambi = " CONVERT(DATETIME, '" & Year(dat) & "-" & Month(dat) & "-" & DateAndTime.Day(dat) & "', 102)"

    End Function
    ''' <summary>
    ''' Returns True when iddate is later than the closing date or when no closing date is stored.
    ''' It returns False for dates on or before it and for non-dates. There is no error handler
    ''' here.
    ''' </summary>
    Public Function DataDefinitivaLeggi(ByRef iddate As Object) As Boolean
        If Not IsDate(iddate) Then Exit Function


        rrcd23.Open("Select * from contatorepd", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rrcd23.EOF Then GoTo ErroreNd
        If IsNt(rrcd23!iddate) Then GoTo ErroreNd
        If CDate(iddate) > CDate(rrcd23!iddate) Then GoTo ErroreNd
        rrcd23.Close()
        Exit Function


ErroreNd:
        rrcd23.Close()
        DataDefinitivaLeggi = True

    End Function
    ''' <summary>
    ''' Returns the earliest transaction date only if it is after the closing date; otherwise it
    ''' returns the fixed fallback.
    ''' </summary>
    Public Function DatMinContab() As Date

        Dim rs As New ADODB.Recordset
        DatMinContab = DateSerial(1981, 12, 31)

        With rs
            .Open("select min(datatransazione) as iddate from partitadoppia", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If .EOF = False Then
                If IsNt(!iddate) = False Then

                    If CDate(!iddate) > LaDataDef() Then DatMinContab = !iddate

                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the latest transaction date in the opening group, restricted to dates below DataI
    ''' when DataI is given, or the fixed fallback when none is found.
    ''' </summary>
    Public Function F_DataInizioContab(ByRef DataI As Object) As Date

        Dim rs As New ADODB.Recordset

        F_DataInizioContab = DateSerial(1981, 1, 1)
        Dim TblInput As String

        With rs
            TblInput = "select max(datatransazione) as iddate from partitadoppia"
            TblInput = TblInput & " where "
            TblInput = TblInput & "  (idGruppo=" & Id_GruppoApertura() & " )"
            If IsNt(DataI) = False Then TblInput = TblInput & " and (datatransazione <" & MinoreStringaData(DataI) & " )"
            .Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If .EOF = False Then

                If IsNt(!iddate) = False Then F_DataInizioContab = !iddate

            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns True when iddate is later than the stored closing date or when contatorepd is empty.
    ''' It returns False for null input and for dates on or before the closing date.
    ''' </summary>
    Public Function DataDefinitivaLeggiNC(ByRef iddate As Object) As Boolean
        DataDefinitivaLeggiNC = False

        If IsNt(iddate) = True Then Exit Function

        On Error Resume Next

        ' Errors are ignored here, so a failing comparison falls through to the False result.
        rrcd23.Open("Select * from contatorepd", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rrcd23.EOF Then GoTo fine
        If iddate > rrcd23!iddate Then GoTo fine

        rrcd23.Close()
        DataDefinitivaLeggiNC = False
        Exit Function
fine:
        On Error Resume Next
        rrcd23.Close()

        DataDefinitivaLeggiNC = True
    End Function
End Module
