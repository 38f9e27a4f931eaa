' Works out the locked cut-off dates that decide whether a register, transaction or project date
' can still be changed, and checks given dates against them. Each function opens an ADODB
' recordset on the shared connection cn, reads one row from ivasezionale, progetti, contatorepd,
' partitadoppia, DateReport or LggProgetto, and returns a date, a number, a flag or a SQL
' fragment. LaDataDef takes the latest of the balance date of project 10000001, the contatorepd
' date and the current site's date, and many other functions start from or compare with it.
' Several functions share the module-level recordset rrcd23 and the globals TblInput, DataDef and
' DataFineReport, so rrcd23 must be closed before any of them runs. The functions that use it
' close it again before returning.
Imports ADODB

Module Funzioni_datadefinitiva
    ''' <summary>
    ''' Returns the later of the regular and the "r" date columns of the register type, so "A" and
    ''' "AR" give the same result, and so do "V", "VR" and "VD". For example, UltimaDataAcquisti
    ''' 31/03/2021 and UltimaDataAcquistir 30/06/2021 give 30/06/2021. A null input, a missing row
    ''' or any other type leaves the LaDataDef default.
    ''' </summary>
    Public Function F_DataIvaUltima(ByRef C_Sezionale, ByRef C_Reg) As Date
        F_DataIvaUltima = LaDataDef
        ' The default is assigned before errors are skipped. After this point a failed open or
        ' field read leaves the last value assigned and carries on.
        On Error Resume Next
        ' Dichiarazione variabili
        Dim Rs As New ADODB.Recordset
        ' Fine Dichiarazione variabili
        If IsNt(C_Sezionale) Then Exit Function
        If IsNt(C_Reg) Then Exit Function
        ' Val turns the sezionale into a number, so text that is not numeric becomes 0 and the
        ' query looks up id 0.
        TblInput = " select * from ivasezionale where id = " & Val(C_Sezionale)
        Rs.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not Rs.EOF Then
            If C_Reg = "A" Then
                F_DataIvaUltima = Rs.Fields("UltimaDataAcquisti").Value

                If Rs.Fields("UltimaDataAcquisti").Value < Rs.Fields("UltimaDataAcquistir").Value Then F_DataIvaUltima = Rs.Fields("UltimaDataAcquistir").Value

            ElseIf C_Reg = "AR" Then
                F_DataIvaUltima = Rs.Fields("UltimaDataAcquisti").Value
                If Rs.Fields("UltimaDataAcquisti").Value < Rs.Fields("UltimaDataAcquistir").Value Then F_DataIvaUltima = Rs.Fields("UltimaDataAcquistir").Value

            ElseIf C_Reg = "C" Then
                ' For "C" the V column is taken only when it is not null; otherwise the LaDataDef
                ' default stays until the R column is compared.
                If Not IsNt(Rs.Fields("UltimaDataCorrispettiviV").Value) Then F_DataIvaUltima = Rs.Fields("UltimaDataCorrispettiviV").Value
                If Rs.Fields("UltimaDataCorrispettiviV").Value < Rs.Fields("UltimaDataCorrispettiviR").Value Then _
                F_DataIvaUltima = Rs.Fields("UltimaDataCorrispettiviR").Value
            ElseIf C_Reg = "V" Then
                F_DataIvaUltima = Rs.Fields("UltimaDatavendite").Value
                If Rs.Fields("UltimaDatavendite").Value < Rs.Fields("UltimaDatavenditer").Value Then F_DataIvaUltima = Rs.Fields("UltimaDatavenditer").Value
            ElseIf C_Reg = "VR" Or C_Reg = "VD" Then
                F_DataIvaUltima = Rs.Fields("UltimaDatavendite").Value
                If Rs.Fields("UltimaDatavendite").Value < Rs.Fields("UltimaDatavenditer").Value Then F_DataIvaUltima = Rs.Fields("UltimaDatavenditer").Value
            End If

        End If
        Rs.Close()
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Same lookup as F_DataIvaUltima, but it reads only the "r" column of the register type, then
    ''' raises the result to LaDataDef.
    ''' </summary>
    Public Function F_DataIvaDef(ByRef C_Sezionale, ByRef C_Reg) As Date
        F_DataIvaDef = LaDataDef
        On Error Resume Next
        ' Dichiarazione variabili
        Dim Rs As New ADODB.Recordset
        ' Fine Dichiarazione variabili
        If IsNt(C_Sezionale) Then Exit Function
        If IsNt(C_Reg) Then Exit Function
        TblInput = " select * from ivasezionale where id = " & Val(C_Sezionale)
        Rs.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not Rs.EOF Then
            If C_Reg = "A" Then
                F_DataIvaDef = Rs.Fields("UltimaDataAcquistir").Value
            ElseIf C_Reg = "AR" Then
                F_DataIvaDef = Rs.Fields("UltimaDataAcquistir").Value

            ElseIf C_Reg = "C" Then
                If Not IsNt(Rs.Fields("UltimaDataCorrispettiviR").Value) Then F_DataIvaDef = Rs.Fields("UltimaDataCorrispettiviR").Value
            ElseIf C_Reg = "V" Then
                F_DataIvaDef = Rs.Fields("UltimaDatavenditer").Value
            ElseIf C_Reg = "VR" Or C_Reg = "VD" Then
                F_DataIvaDef = Rs.Fields("UltimaDatavenditer").Value

            End If

        End If
        Rs.Close()
        Rs = Nothing
        ' Keeps the result from falling below the global lock. For example, UltimaDatavenditer
        ' 31/12/2019 with LaDataDef 31/12/2020 returns 31/12/2020. LaDataDef queries the database
        ' again here.
        If F_DataIvaDef < LaDataDef Then F_DataIvaDef = LaDataDef
    End Function
    ''' <summary>
    ''' Returns the Saturday on or before 1 January of the year, with weekdays numbered Sunday=1 to
    ''' Saturday=7. For 2020, 1 January is a Wednesday (4), so 1-4 gives 28/12/2019. A null year
    ''' returns 1 January of the current year with no adjustment.
    ''' </summary>
    Public Function F_FirstDateYear(ByRef Anno) As Date
        Dim FirstDate As Date = Nothing
        Dim DataInizio As Date
        Dim WeekDayNumC As Integer
        If IsNt(Anno) = True Then
            F_FirstDateYear = DateSerial(Year(Today), 1, 1)
            Exit Function
        Else
            FirstDate = DateSerial(Anno, 1, 1)
            WeekDayNumC = DatePart(DateInterval.Weekday, FirstDate, vbSunday, FirstWeekOfYear.Jan1)
            DataInizio = DateSerial(Anno, 1, 1)
            ' Day 1-W rolls back into December of the previous year. When 1 January is already a
            ' Saturday (7), it is kept as is.
            If WeekDayNumC <> 7 Then DataInizio = DateSerial(Anno, 1, 1 - WeekDayNumC)
        End If
        F_FirstDateYear = DataInizio
    End Function
    ''' <summary>
    ''' True when any row of transaction N_Reg at site C_Sede is locked. A row is locked if it has a
    ''' correction, if its transaction or report date falls before the current fiscal year or on or
    ''' before the project's lock date, or, for sites, if its report date is on or before the site
    ''' date. The flag is never reset inside the loop, so one locked row locks the whole
    ''' transaction.
    ''' </summary>
    Public Function F_RegDef(ByRef N_Reg, ByRef C_Sede) As Boolean
        Dim Rs As New ADODB.Recordset
        Dim DataReg As Date
        Dim DataL As Date
        Dim DataR As Date
        Dim C_Progetto As Double
        Dim DataDefinitiva As Date
        F_RegDef = False
        If IsNt(N_Reg) = True Then Exit Function
        If IsNt(C_Sede) = True Then Exit Function
        On Error Resume Next
        Rs.Open("Select * from partitadoppia " & " where numerotransazione =" & Val(N_Reg) & " and idsede = " & Val(C_Sede), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        Do While Rs.EOF = False
            '****************************************
            ' Controllo le date di registrazione
            ' effettuare solo la data effetiva
            '****************************************
            'Controllo solo la data registrazione ed effettiva
            C_Progetto = Rs.Fields("idprogettorendiconto").Value
            ' Both thresholds are read again for each row, because the project can differ from row
            ' to row.
            DataR = F_DataEsercizio
            DataL = LaDataDefProgetto(C_Progetto)
            ' Adding one day turns "on or before the lock date" into the strict test below. For
            ' example, a lock of 30/06/2021 gives 01/07/2021, so a row dated 30/06 is locked and
            ' one dated 01/07 is not. DateSerial rolls 31/12 over to 01/01.
            DataL = DateSerial(Year(DataL), Month(DataL), DateAndTime.Day(DataL) + 1)
            DataReg = Rs.Fields("dataTransazione").Value
            If Not IsNt(Rs.Fields("Correzione").Value) Then F_RegDef = True
            If DataReg < DataR Then F_RegDef = True
            If DataReg < DataL Then F_RegDef = True
            ' DataReg is reused for the report date, so the site test below checks the report date
            ' only.
            DataReg = Rs.Fields("DataReport").Value
            If DataReg < DataR Then F_RegDef = True
            If DataReg < DataL Then F_RegDef = True
            ' The site test applies only to sites numbered above 1, and only when the program is
            ' not running as site 1.
            If C_Sede > 1 And Id_sedeGlobale <> 1 Then
                DataDefinitiva = LaDataDefSede(C_Sede)
                If DataReg > DataDefinitiva Then
                Else
                    F_RegDef = True
                End If
            End If

            Rs.MoveNext()
        Loop
        Rs.Close()
    End Function
    ''' <summary>
    ''' Returns the highest progrLgg of the project dated strictly before Datainizio, or 0 when
    ''' either input is null or nothing matches. MAX returns one row even when no rows match, with a
    ''' null value, which is why the value is tested.
    ''' </summary>
    Public Function F_ProgrProgetto(ByRef Datainizio, ByRef C_Progetto) As Double
        Dim Rs As ADODB.Recordset

        F_ProgrProgetto = 0
        If IsNt(C_Progetto) = True Then Exit Function

        If IsNt(Datainizio) = True Then Exit Function
        Dim Comando As String
        Rs = New ADODB.Recordset
        Comando = "Select max(progrLgg) as progrLgg from LggProgetto"
        Comando = Comando & " where dataLgg <" & StringaData(Datainizio)
        Comando = Comando & " and idprogetto = " & Val(C_Progetto)
        Rs.Open(Comando, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not Rs.EOF Then
            If Not IsNt(Rs.Fields("ProgrLgg").Value) Then F_ProgrProgetto = Rs.Fields("ProgrLgg").Value
        End If
        Rs.Close()

    End Function

    ''' <summary>
    ''' Returns the latest of three dates: the balance date of project 10000001 (31/12/1990 when it
    ''' is missing), the contatorepd date, and the current site's date when the site is not 1. For
    ''' example, 31/12/2020, 31/03/2021 and 30/06/2021 give 30/06/2021.
    ''' </summary>
    Public Function LaDataDef() As Date
        Dim Rs As New ADODB.Recordset
        Dim IdDate As Date
        Dim IdDate1 As Date
        On Error Resume Next
        Rs.Open("Select * from progetti where id = 10000001", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not Rs.EOF Then
            IdDate = Rs.Fields("idDataBilancio").Value
            If IsNt(IdDate) = True Then
                IdDate1 = CDate("31/12/1990")
            Else
                IdDate1 = IdDate
            End If
        Else
            IdDate1 = CDate("31/12/1990")
        End If
        Rs.Close()
        ' Replace turns the date into text with dots changed to slashes, and the assignment turns
        ' it back into a Date. This evens out culture formats that use dots as separators. The
        ' step is repeated after each source.
        IdDate1 = Replace(IdDate1, ".", "/")
        ' Only the first contatorepd row is read, and it replaces the date only when it is later.
        Rs.Open("Select * from contatorepd ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not Rs.EOF Then
            IdDate = Rs.Fields("iddate").Value
            If IsNt(IdDate) = False Then
                If IdDate > IdDate1 Then IdDate1 = IdDate
            End If
        End If
        Rs.Close()
        IdDate1 = Replace(IdDate1, ".", "/")
        If Id_sedeGlobale <> 1 Then
            ' LaDataDefSede is called a second time to take its value when it is later.
            If LaDataDefSede(Id_sedeGlobale) > IdDate1 Then
                IdDate1 = LaDataDefSede(Id_sedeGlobale)
            End If
        End If
        IdDate1 = Replace(IdDate1, ".", "/")
        LaDataDef = IdDate1
    End Function
    ''' <summary>
    ''' Returns only the balance date of project 10000001. Its fallback is 31/12/2018, not the
    ''' 31/12/1990 used by LaDataDef.
    ''' </summary>
    Public Function F_DataBilancio() As Date
        Dim Rs As New ADODB.Recordset
        Dim IdDate As Date
        Dim IdDate1 As Date
        On Error Resume Next
        Rs.Open("Select IdDataBilancio from progetti where id = 10000001", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not Rs.EOF Then
            IdDate = Rs.Fields(0).Value
            If IsNt(IdDate) = True Then
                IdDate1 = CDate("31/12/2018")

            Else
                IdDate1 = IdDate

            End If

        Else
            IdDate1 = CDate("31/12/2018")
        End If
        Rs.Close()
        IdDate1 = Replace(IdDate1, ".", "/")
        F_DataBilancio = IdDate1

    End Function

    ''' <summary>
    ''' Only the year of the balance date is used. For example, 31/12/2020 and 30/06/2020 both give
    ''' 01/01/2021.
    ''' </summary>
    Public Function F_DataEsercizio() As Date
        Dim Rs As New ADODB.Recordset
        On Error Resume Next
        F_DataEsercizio = DateSerial(Year(F_DataBilancio) + 1, 1, 1)
    End Function
    ''' <summary>
    ''' Returns the latest DateReport date of the project strictly before data. When there is none,
    ''' it returns the day after the project's lock date. A null project or an input that is not a
    ''' date exits before any assignment and returns the default Date.
    ''' </summary>
    Public Function F_DataInterimPrima(ByRef data, ByRef C_Progetto) As Date
        Dim comando As String
        Dim Rs As ADODB.Recordset
        If IsNt(C_Progetto) = True Then Exit Function
        If Not IsDate(data) Then Exit Function
        Rs = New ADODB.Recordset
        ' LaDataDefProgetto queries the project three times to build this default.
        F_DataInterimPrima = DateSerial(Year(LaDataDefProgetto(C_Progetto)), Month(LaDataDefProgetto(C_Progetto)), DateAndTime.Day(LaDataDefProgetto(C_Progetto)) + 1)

        comando = "Select max(iddata) as iddata from datereport"
        comando = comando & " where"
        comando = comando & " id = " & Val(C_Progetto)
        comando = comando & " and"
        comando = comando & " iddata <" & StringaData(data)

        Rs.Open(comando, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not Rs.EOF Then
            If Not IsNt(Rs.Fields("iddata").Value) Then F_DataInterimPrima = Rs.Fields("iddata").Value

        End If

        Rs.Close()

        F_DataInterimPrima = Replace(F_DataInterimPrima, ".", "/")

    End Function
    ''' <summary>
    ''' Returns the project's iddate. It stays the default Date when the project is null, the row is
    ''' missing or the field is not a date, and DataStartElaborazione tests for that with = Nothing.
    ''' </summary>
    Public Function LaDataDefProgetto(ByRef C_Progetto) As Date
        Dim Rs As ADODB.Recordset
        Dim IdDate As Date
        If IsNt(C_Progetto) Then Exit Function
        Rs = New ADODB.Recordset
        Rs.Open("Select * from progetti where id = " & Val(C_Progetto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not Rs.EOF Then
            If IsDate(Rs.Fields("iddate").Value) = True Then IdDate = Rs.Fields("iddate").Value
        End If
        Rs.Close()
        LaDataDefProgetto = Replace(IdDate, ".", "/")
    End Function
    ''' <summary>
    ''' True means the date may still be written. The ElseIf chain stops at the first branch that
    ''' applies. A non-head-office run checks only its own site date, and a given C_Sede checks only
    ''' that site. Otherwise the date is checked against contatorepd, then against project 10000001
    ''' and the given project, and the report date against the given project.
    ''' </summary>
    Public Function ControllaDate(ByRef data, ByRef data_report, ByRef C_progetto1, ByRef C_Sede) As Boolean
        'Nel caso di un solo progetto se il progetto è definitivo.
        ControllaDate = True
        If IsNt(data) Then
            ControllaDate = False
        ElseIf Id_sedeGlobale <> 1 Then
            If CDate(data) <= LaDataDefSede(Id_sedeGlobale) Then
                ControllaDate = False
            End If
        ElseIf Not IsNt(C_Sede) Then
            If CDate(data) <= LaDataDefSede(C_Sede) Then ControllaDate = False
        ElseIf Not DataDefinitivaLeggi(data) Then
            ControllaDate = False
        ElseIf IsNt(data_report) Then
        ElseIf IsNt(C_progetto1) Then
        ElseIf Not DataDefinitivaProgetto(data, 10000001) Then
            ControllaDate = False
        ElseIf Not DataDefinitivaProgetto(data, C_progetto1) Then
            ControllaDate = False
        ElseIf Not DataDefinitivaProgetto(data_report, C_progetto1) Then
            ControllaDate = False
        End If
    End Function
    ''' <summary>
    ''' Same chain as ControllaDate without the C_Sede branch. At head office, the global and
    ''' project checks therefore always apply.
    ''' </summary>
    Public Function ControllaDateNM(ByRef data, ByRef data_report, ByRef C_progetto1) As Boolean
        'Nel caso di un solo progetto se il progetto è definitivo.
        ControllaDateNM = True
        If IsNt(data) Then
            ControllaDateNM = False

        ElseIf Id_sedeGlobale <> 1 Then
            If CDate(data) <= LaDataDefSede(Id_sedeGlobale) Then
                ControllaDateNM = False
            End If
        ElseIf Not DataDefinitivaLeggi(data) Then
            ControllaDateNM = False

        ElseIf IsNt(data_report) Then
        ElseIf IsNt(C_progetto1) Then

        ElseIf Not DataDefinitivaProgetto(data, 10000001) Then
            ControllaDateNM = False
        ElseIf Not DataDefinitivaProgetto(data, C_progetto1) Then
            ControllaDateNM = False
        ElseIf Not DataDefinitivaProgetto(data_report, C_progetto1) Then
            ControllaDateNM = False
        End If
    End Function
    ''' <summary>
    ''' Sets the global DataDef to the contatorepd date, or to DatMinContab when there is none. It
    ''' then raises DataDef to the current project's balance date when that is later.
    ''' </summary>
    Public Sub DataInizioElaborazione()
        rrcd23.Open("Select * from contatorepd", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rrcd23.EOF = False Then
            If Not IsNt(rrcd23.Fields("iddate").Value) Then
                DataDef = rrcd23.Fields("iddate").Value

            Else
                DataDef = DatMinContab()
            End If
        Else
            DataDef = DatMinContab()
        End If
        rrcd23.Close()
        ' With no project, the sub ends here, before the 31/12/2000 fallback and the dot
        ' normalisation below.
        If IsNt(Id_Progetto) Then Exit Sub
        rrcd23.Open("Select iddatabilancio from progetti where id = " & Id_Progetto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rrcd23.EOF = False Then
            If Not IsNt(rrcd23.Fields("iddatabilancio").Value) Then
                If CDate(rrcd23.Fields("iddatabilancio").Value) > DataDef Then DataDef = rrcd23.Fields("iddatabilancio").Value
            End If
        End If
        If IsNt(DataDef) Then DataDef = DateSerial(2000, 12, 31)
        rrcd23.Close()
        DataDef = Replace(DataDef, ".", "/")
    End Sub
    ''' <summary>
    ''' Builds a SQL Server CONVERT with style 102 from the global lock. For example, 05/03/2021
    ''' gives " CONVERT(DATETIME, '2021-3-5', 102)". When the current project has a lock date, that
    ''' date is used instead.
    ''' </summary>
    Public Function DataStartElaborazione() As String
        DataStartElaborazione = " CONVERT(DATETIME, '" & Year(LaDataDef) & "-" & Month(LaDataDef) & "-" & DateAndTime.Day(LaDataDef) & "', 102)"
        If IsNt(Id_Progetto) Then Exit Function
        ' As a side effect, when the project has a locked date, this overwrites the global DataDef
        ' with it, even when that is earlier than LaDataDef.
        Dim DataProg As Date = LaDataDefProgetto(Id_Progetto)
        ' A project with no lock date returns the default Date, and the LaDataDef expression built
        ' above is kept.
        If DataProg = Nothing Then Exit Function
        DataDef = Replace(DataProg, ".", "/")
        DataStartElaborazione = " CONVERT(DATETIME, '" & Year(DataDef) & "-" & Month(DataDef) & "-" & DateAndTime.Day(DataDef) & "', 102)"
    End Function
    ''' <summary>
    ''' Same expression as the first step of DataStartElaborazione, built from a single LaDataDef
    ''' call. It never uses the project date and never touches DataDef.
    ''' </summary>
    Public Function DataStartElaborazioneCambi() As String
        Dim DataP As Date
        DataP = LaDataDef()
        DataStartElaborazioneCambi = " CONVERT(DATETIME, '" & Year(DataP) & "-" & Month(DataP) & "-" & DateAndTime.Day(DataP) & "', 102)"
    End Function

    ''' <summary>
    ''' True when iddate is strictly after the contatorepd date, or when no such date is set. False
    ''' for input that is not a date and for dates on or before the lock. For example, with a lock
    ''' of 31/03/2021, 31/03 gives False and 01/04 gives True.
    ''' </summary>
    Public Function DataDefinitivaLeggi(ByRef iddate) As Boolean
        DataDefinitivaLeggi = False
        If Not IsDate(iddate) Then Exit Function
        rrcd23.Open("Select * from contatorepd", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' Every "open" outcome jumps to PrimoA so that one exit path closes the shared rrcd23 and
        ' returns True.
        If rrcd23.EOF Then GoTo PrimoA
        If IsNt(rrcd23.Fields("iddate").Value) Then
            GoTo PrimoA
        ElseIf CDate(iddate) > CDate(rrcd23.Fields("iddate").Value) Then
            GoTo PrimoA
        End If
        rrcd23.Close()
        DataDefinitivaLeggi = False
        Exit Function
PrimoA:
        rrcd23.Close()
        DataDefinitivaLeggi = True
    End Function
    ''' <summary>
    ''' Same test as DataDefinitivaProgetto against the project's iddate. Input that is not a date
    ''' skips the query and falls through to False, even though True was assigned first.
    ''' </summary>
    Public Function DataReportDefinitivaProgetto(ByRef iddate, ByRef idprogetto) As Boolean
        DataReportDefinitivaProgetto = True
        If Not IsDate(iddate) Then
        Else
            rrcd23.Open("Select IdDate from progetti where id = " & Val(idprogetto), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If rrcd23.EOF Then GoTo PrimoA
            If IsNt(rrcd23.Fields("iddate").Value) Then
                GoTo PrimoA
            ElseIf CDate(iddate) > CDate(rrcd23.Fields("iddate").Value) Then
                GoTo PrimoA
            End If
            rrcd23.Close()
        End If
        DataReportDefinitivaProgetto = False
        Exit Function
PrimoA:
        rrcd23.Close()
        DataReportDefinitivaProgetto = True
    End Function
    ''' <summary>
    ''' True when iddate is strictly after the project's lock date, or when the project row or its
    ''' lock date is missing. False for input that is not a date and for dates on or before the
    ''' lock.
    ''' </summary>
    Public Function DataDefinitivaProgetto(ByRef iddate, ByRef idprogetto) As Boolean
        DataDefinitivaProgetto = True
        If Not IsDate(iddate) Then
        Else
            rrcd23.Open("Select IdDate from progetti where id = " & Val(idprogetto), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If rrcd23.EOF Then GoTo PrimoA
            If IsNt(rrcd23.Fields("iddate").Value) Then
                GoTo PrimoA
            ElseIf CDate(iddate) > CDate(rrcd23.Fields("iddate").Value) Then
                GoTo PrimoA
            End If
            rrcd23.Close()
        End If
        DataDefinitivaProgetto = False
        Exit Function
PrimoA:
        rrcd23.Close()
        DataDefinitivaProgetto = True
    End Function
    ''' <summary>
    ''' True when the project or its lock date is missing, when the date equals the start or
    ''' extension date, or when it lies after the lock and the start and before the extension. For
    ''' example, with start 01/01/2021, lock 30/06/2021 and extension 31/12/2022: 15/07/2021 gives
    ''' True, 01/01/2021 gives True, and 01/03/2021 gives False.
    ''' </summary>
    Public Function DataValiditaProgetto(ByRef iddate, ByRef idprogetto) As Boolean
        DataValiditaProgetto = True
        If Not IsDate(iddate) Then
        Else
            rrcd23.Open("Select IdDate,IdDateStart,IdDateProroga from progetti where id = " & Val(idprogetto), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If rrcd23.EOF Then GoTo PrimoA
            If IsNt(rrcd23.Fields("iddate").Value) Then
                GoTo PrimoA
            ElseIf CDate(iddate) > CDate(rrcd23.Fields("iddate").Value) And CDate(iddate) > CDate(rrcd23.Fields("iddatestart").Value) And CDate(iddate) < CDate(rrcd23.Fields("IdDateProroga").Value) Then
                GoTo PrimoA
            ElseIf CDate(iddate) = CDate(rrcd23.Fields("iddatestart").Value) Or CDate(iddate) = CDate(rrcd23.Fields("IdDateProroga").Value) Then
                GoTo PrimoA
            End If
            ' On a False result, the global DataFineReport is moved to the nearest bound. For
            ' example, 15/01/2023 sets it to 31/12/2022. A date inside the range but before the
            ' lock leaves it unchanged.
            If CDate(iddate) < CDate(rrcd23.Fields("iddatestart").Value) Then DataFineReport = CDate(rrcd23.Fields("iddatestart").Value)
            If CDate(iddate) > CDate(rrcd23.Fields("IdDateProroga").Value) Then DataFineReport = CDate(rrcd23.Fields("IdDateProroga").Value)
            rrcd23.Close()
        End If
        DataValiditaProgetto = False
        Exit Function

PrimoA:
        rrcd23.Close()
        DataValiditaProgetto = True
    End Function
    ''' <summary>
    ''' Counts the project's 'Report' rows in DateReport up to an end bound. PeriodoFine gets the
    ''' total, and PeriodoInizio gets 1 plus the reports dated before the lock date (or the start
    ''' date when there is no lock). DataInizioPeriodo is left at the last report date, or at the
    ''' lock or start date when there are no reports.
    ''' </summary>
    Public Sub Periodi_Progetto(ByRef idprogetto As Object, ByRef DataInizioPeriodo As Object, ByRef DataFinePeriodo As Object, ByRef PeriodoInizio As Object, ByRef PeriodoFine As Double)
        Dim Rs As New ADODB.Recordset
        Dim Rs1 As New ADODB.Recordset
        Dim DataIni1 As Date
        '***********************************
        ' Inizio periodo
        '***********************************
        'ricavo la data del contatore
        If IsNt(idprogetto) = True Then Exit Sub
        TblInput = "select * from Progetti where id = " & Val(idprogetto)
        Rs.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        Do While Rs.EOF = False
            If Rs.Fields("id").Value = idprogetto Then Exit Do
            Rs.MoveNext()
        Loop
        DataInizioPeriodo = Rs.Fields("iddatestart").Value
        DataIni1 = Rs.Fields("iddatestart").Value
        If Not IsNt(Rs.Fields("iddate").Value) Then
            DataInizioPeriodo = Rs.Fields("iddate").Value
            DataIni1 = Rs.Fields("iddate").Value
        End If
        Dim DataFinePeriodoext As String

        ' The end bound is the day after the extension date, or the day after DataFinePeriodo when
        ' that is earlier. The query uses a strict less-than, so reports dated on the end day
        ' itself are counted. For example, an extension of 31/12/2022 gives the bound 01/01/2023.
        DataFinePeriodoext = DateSerial(Year(Rs.Fields("IdDateProroga").Value), Month(Rs.Fields("IdDateProroga").Value), DateAndTime.Day(Rs.Fields("IdDateProroga").Value) + 1)
        If DataFinePeriodo < Rs.Fields("IdDateProroga").Value Then DataFinePeriodoext = DateSerial(Year(DataFinePeriodo), Month(DataFinePeriodo), DateAndTime.Day(DataFinePeriodo) + 1)
        'ricavo la data del contatore
        TblOutput = "SELECT ID, IdData, KindOfReport"
        TblOutput = TblOutput & " FROM DateReport"
        TblOutput = TblOutput & " WHERE id = " & Val(idprogetto)
        TblOutput = TblOutput & " And IdData < " & "CONVERT(DATETIME, '" & Year(DataFinePeriodoext) & "-" & Month(DataFinePeriodoext) & "-" & DateAndTime.Day(DataFinePeriodoext) & "', 102)"
        TblOutput = TblOutput & " and KindOfReport = "
        TblOutput = TblOutput & "'Report'"
        TblOutput = TblOutput & " Order by iddata"
        Rs1.Open(TblOutput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        PeriodoInizio = 1
        PeriodoFine = 0
        Do While Rs1.EOF = False
            ' For example, with a lock of 30/06/2021 and reports on 31/03, 30/06 and 30/09/2021:
            ' PeriodoInizio is 2, PeriodoFine is 3 and DataInizioPeriodo is 30/09/2021.
            If Rs1.Fields("iddata").Value < DataIni1 Then PeriodoInizio = PeriodoInizio + 1
            PeriodoFine = PeriodoFine + 1
            DataInizioPeriodo = Rs1.Fields("iddata").Value
            Rs1.MoveNext()
        Loop
        Rs1.Close()
        Rs.Close()
    End Sub
    ''' <summary>
    ''' Returns the earliest transaction date only when it is after LaDataDef. Otherwise, including
    ''' when there are no transactions, it returns 31/12/1981.
    ''' </summary>
    Public Function DatMinContab() As Date
        Dim Rs As New ADODB.Recordset
        DatMinContab = DateSerial(1981, 12, 31)
        Rs.Open("select min(datatransazione) as iddate from partitadoppia", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not Rs.EOF Then
            If Not IsNt(Rs.Fields("iddate").Value) Then
                If CDate(Rs.Fields("iddate").Value) > LaDataDef() Then DatMinContab = Rs.Fields("iddate").Value
            End If
        End If
        Rs.Close()
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Returns the latest transaction date on the opening account before DataI (using the bound
    ''' built by MinoreStringaData), or the latest overall when DataI is null. When no rows match,
    ''' it returns 01/01/1981.
    ''' </summary>
    Public Function F_DataInizioContab(ByRef DataI) As Date
        Dim Rs As New ADODB.Recordset
        Dim comando As String
        F_DataInizioContab = DateSerial(1981, 1, 1)

        comando = "select max(datatransazione) as iddate from partitadoppia"
        comando = comando & " where "
        comando = comando & "  (idconto =" & Funzioni_leggi_conto_fornitori.Id_contoApertura & " )"
        If Not IsNt(DataI) Then comando = comando & " and (datatransazione <" & MinoreStringaData(DataI) & " )"


        Rs.Open(comando, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Rs.EOF = False Then
            If Not IsNt(Rs.Fields("iddate").Value) Then
                F_DataInizioContab = Rs.Fields("iddate").Value
            End If
        End If
        Rs.Close()
        Rs = Nothing

    End Function
    ''' <summary>
    ''' Like DataDefinitivaLeggi, but the counter date is compared without CDate or a null test.
    ''' Input that is not a date returns the Boolean default, False.
    ''' </summary>
    Public Function DataDefinitivaLeggiNC(ByRef iddate) As Boolean
        If Not IsDate(iddate) Then Exit Function
        On Error Resume Next
        rrcd23.Open("Select * from contatorepd", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rrcd23.EOF Then GoTo PrimoA
        If iddate > rrcd23.Fields("iddate").Value Then
            GoTo PrimoA
        End If

        On Error Resume Next
        rrcd23.Close()
        DataDefinitivaLeggiNC = False
        Exit Function
PrimoA:
        On Error Resume Next
        rrcd23.Close()

        DataDefinitivaLeggiNC = True
    End Function
End Module
