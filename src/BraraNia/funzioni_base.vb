' Shared helpers that run over the global ADODB connection cn: date arithmetic, zero-padded number
' formatting, reading length settings from TabellaUilityConti, looking up the group or project
' linked to a row of conti, and existence checks. The existence checks open a table or view by
' name and treat any error as absent. The length functions all reuse the module-level Rcd1, each
' opening and closing it in turn, so none of them may be called while another still holds it open.
' Export_Copy fills SHFILEOPSTRUCT and hands it to the shell copy routine.
Imports Microsoft.Office.Interop
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports Excel = Microsoft.Office.Interop.Excel

Module funzioni_base
    ''' <summary>
    ''' Mirrors the shell32 structure passed ByRef to the ANSI SHFileOperationA; pFrom and pTo are
    ''' lists of names that must end with two null characters.
    ''' </summary>
    Public Structure SHFILEOPSTRUCT

        Public hWnd As Integer
        Public wFunc As Integer
        Public pFrom As String
        Public pTo As String
        Public fFlags As Integer
        Public fAnyOperationsAborted As Integer
        Public hNameMappings As Integer
        Public lpszProgressTitle As String
    End Structure

    Public Declare Function SHFileOperation Lib "shell32.dll" Alias "SHFileOperationA" (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer


    Dim sSin As String
    ''' <summary>
    ''' One recordset shared by Mastro_lungo, Conto_lungo, SConto_lungo and Conti_standard; opening
    ''' it while it is already open raises an error.
    ''' </summary>
    Dim Rcd1 As New ADODB.Recordset

    ''' <summary>
    ''' True only when data is present and strictly later than F_DataBilancio, e.g. with a balance
    ''' date of 31/12/2022, data 31/12/2022 gives False and 01/01/2023 gives True.
    ''' </summary>
    Public Function ControllaDateBack(ByRef data As Object, ByRef data_report As Object, ByRef C_progetto1 As Object, ByRef C_Sede As Object) As Boolean
        Dim DataBilancio As Date
        ControllaDateBack = True
        If IsNothing.IsNt(data) Then
            ControllaDateBack = False
            Exit Function
        End If
        DataBilancio = F_DataBilancio()

        If DataBilancio >= CDate(data) Then ControllaDateBack = False
    End Function

    ''' <summary>
    ''' The result is the latest of F_DataBilancio, the idDatainvio of the Id_sedeGlobale row and,
    ''' for sites that go on, the idDatainvio of the C_Sede row. An empty C_Sede or C_Sede 1 returns
    ''' the base date directly. With On Error Resume Next, a failing step leaves DataBilancio at its
    ''' last value.
    ''' </summary>
    Public Function LaDataDefSede(ByRef C_Sede As Object) As Date
        Dim DataBilancio As Date
        Dim RsBilDef As New ADODB.Recordset
        Dim d As Date
        Dim DataBilancio1 As Date
        On Error Resume Next
        DataBilancio = F_DataBilancio()
        ' Round-trips the date through its string form, with dots turned into slashes, before it
        ' is assigned back to the Date.
        DataBilancio = Replace(DataBilancio, ".", "/")
        If IsNothing.IsNt(C_Sede) Then LaDataDefSede = DataBilancio : Exit Function

        If C_Sede = 1 Then LaDataDefSede = DataBilancio : Exit Function

        RsBilDef.Open("Select * from elencosedi where idsede = " & Id_sedeGlobale, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not RsBilDef.EOF Then
            If Not IsNothing.IsNt(RsBilDef.Fields("idDatainvio").Value) Then
                d = RsBilDef.Fields("idDatainvio").Value
                If d > DataBilancio Then
                    DataBilancio = RsBilDef.Fields("idDatainvio").Value
                End If
            End If
        End If
        RsBilDef.Close()
        DataBilancio = Replace(DataBilancio, ".", "/")
        ' Between this branch and the next, any C_Sede for which F_Coordinamento is true returns
        ' the date built from the global site, since C_Sede 1 has already left above. Only other
        ' sites go on to read their own row.
        If F_Coordinamento(C_Sede) And (Not (C_Sede = Id_sedeGlobale)) Then
            LaDataDefSede = DataBilancio
            Exit Function
        Else
            If F_Coordinamento(C_Sede) = True And (Not (C_Sede = 1)) Then
                LaDataDefSede = DataBilancio
                Exit Function
            End If
        End If
        ' The site's own date wins only if later, e.g. base 31/12/2022, global site 15/01/2023 and
        ' own site 31/03/2023 give 31/03/2023.
        RsBilDef.Open("Select * from elencosedi where idsede = " & C_Sede, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not RsBilDef.EOF Then
            If Not IsNothing.IsNt(RsBilDef.Fields("idDatainvio").Value) Then
                DataBilancio1 = RsBilDef.Fields("idDatainvio").Value
                If DataBilancio1 > DataBilancio Then
                    DataBilancio = RsBilDef.Fields("idDatainvio").Value
                End If
            End If
        End If
        RsBilDef.Close()
        DataBilancio = Replace(DataBilancio, ".", "/")
        LaDataDefSede = DataBilancio

    End Function
    ''' <summary>
    ''' Returns "" for empty or non-date input. Otherwise it returns the date one year on; FineAnno
    ''' overrides this with 31 December of the next year, and FineMese, checked only when FineAnno
    ''' is False, gives the last day of the same month next year.
    ''' </summary>
    Public Function F_DataIncrAnno(ByVal data As String, ByVal FineMese As Boolean, ByVal FineAnno As Boolean) As String
        Dim s As String
        F_DataIncrAnno = ""
        If IsNothing.IsNt(data) Then
            F_DataIncrAnno = "" : Exit Function
        End If
        If Not IsDate(data) Then Exit Function
        ' DateSerial rolls over invalid days, so 29/02/2024 becomes DateSerial(2025, 2, 29), which
        ' is 01/03/2025.
        s = DateSerial(Year(data) + 1, Month(data), DateAndTime.Day(data))
        F_DataIncrAnno = s
        If FineAnno Then
            F_DataIncrAnno = DateSerial(Year(data) + 1, 12, 31)
        Else
            If FineMese Then
                ' Day 0 of the following month is the last day of the wanted month, e.g.
                ' 15/02/2023 gives DateSerial(2024, 3, 0), which is 29/02/2024.
                F_DataIncrAnno = DateSerial(Year(data) + 1, Month(data) + 1, 0)
            End If
        End If
    End Function
    ''' <summary>
    ''' Adds Mesi months, which may be negative; DateSerial carries month and day overflow, so
    ''' 31/01/2023 plus 1 gives DateSerial(2023, 2, 31), which is 03/03/2023. With FineMese it gives
    ''' DateSerial(2023, 3, 0), which is 28/02/2023.
    ''' </summary>
    Public Function F_DataIncrMese(ByVal data As String, ByVal Mesi As Integer, ByVal FineMese As Boolean) As String
        Dim s As String
        F_DataIncrMese = ""
        If IsNothing.IsNt(data) Then
            F_DataIncrMese = "" : Exit Function
        End If
        If Not IsDate(data) Then Exit Function
        s = DateSerial(Year(data), Month(data) + Mesi, DateAndTime.Day(data))
        F_DataIncrMese = s
        If FineMese Then
            F_DataIncrMese = DateSerial(Year(data), Month(data) + Mesi + 1, 0)
        End If
    End Function

    ''' <summary>
    ''' Left-pads N with Car up to Len characters, e.g. N 42, Len 5 and Car "0" give StrZero "00000"
    ''' and a digit count of 2, keep 3 pad characters, and return "00042".
    ''' </summary>
    Public Function FormatIntZero(ByVal N As Long, ByVal Len As Integer, ByVal Car As String) As String
        'Determinare Numero di zero necessari
        Dim StrZero As String
        Dim NumOfZero As Integer
        Dim NumberToConvert As Long
        Dim Numero As Long
        FormatIntZero = Car
        If Not IsNumeric(N) Then Exit Function
        NumberToConvert = 0 ' Value to be formatted

        StrZero = "" ' The string to be used to
        ' prefix the number.
        NumOfZero = 0 ' Number of 0's to prefix.
        For i = 0 To Len - 1
            StrZero = StrZero + Car
        Next
        NumberToConvert = N
        Numero = NumberToConvert
        ' NumOfZero holds the digit count.
        If Numero < 10 Then
            NumOfZero = 1
        ElseIf Numero < 100 Then
            NumOfZero = 2
        ElseIf Numero < 1000 Then
            NumOfZero = 3
        ElseIf Numero < 10000 Then
            NumOfZero = 4
        ElseIf Numero < 100000 Then
            NumOfZero = 5
        ElseIf Numero < 1000000 Then
            NumOfZero = 6
        Else
            ' Above six digits the digit count comes from the length of the number's text.
            NumOfZero = CStr(Numero).Length
        End If
        ' The following statement takes the substring of
        ' StrZero from 1 to (required_len-intlen)
        ' and appends NumberToConvert to it. This
        ' will prefix the required number of 0.
        If NumOfZero > Len Then NumOfZero = Len
        ' Because NumOfZero is capped at Len, Left$ takes zero or more characters, so a number
        ' longer than Len comes back whole, e.g. 123456 with Len 4 gives 123456.
        StrZero = Left$(StrZero, Len - NumOfZero) & NumberToConvert
        FormatIntZero = StrZero

    End Function
    ''' <summary>
    ''' Returns Lunghezza from row id 2, or 3 when that row is missing.
    ''' </summary>
    Public Function Mastro_lungo() As Double
        Mastro_lungo = 2
        Rcd1.Open("select * from TabellaUilityConti where id = 2", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not Rcd1.EOF Then
            Rcd1.MoveFirst()
            Mastro_lungo = Rcd1.Fields("Lunghezza").Value
        Else
            Mastro_lungo = 3
        End If
        Rcd1.Close()
    End Function
    ''' <summary>
    ''' Returns Lunghezza from row id 3, or 3 when that row is missing.
    ''' </summary>
    Public Function Conto_lungo() As Double
        Conto_lungo = 2
        Rcd1.Open("select * from TabellaUilityConti where id = 3", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not Rcd1.EOF Then
            Rcd1.MoveFirst()
            Conto_lungo = Rcd1.Fields("Lunghezza").Value
        Else
            Conto_lungo = 3
        End If
        Rcd1.Close()
    End Function
    ''' <summary>
    ''' Returns Lunghezza from row id 4, or 4 when that row is missing; the initial 5 is replaced in
    ''' both cases.
    ''' </summary>
    Public Function SConto_lungo() As Double

        SConto_lungo = 5
        Rcd1.Open("select * from TabellaUilityConti where id = 4", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not Rcd1.EOF Then
            Rcd1.MoveFirst()
            SConto_lungo = Rcd1.Fields("Lunghezza").Value
        Else
            SConto_lungo = 4
        End If
        Rcd1.Close()
    End Function
    ''' <summary>
    ''' True only when row id 1 exists and its Lunghezza is 0; a missing row gives False.
    ''' </summary>
    Public Function Conti_standard() As Boolean
        Conti_standard = False
        Rcd1.Open("select * from TabellaUilityConti where id = 1", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not Rcd1.EOF Then
            Rcd1.MoveFirst()
            If Rcd1.Fields("Lunghezza").Value = 0 Then
                Conti_standard = True
            Else
                Conti_standard = False
            End If
        End If
        Rcd1.Close()
    End Function
    ''' <summary>
    ''' Returns IdGruppo of the matching row of conti, or 0 when there is none. An error shows its
    ''' description in a message box, and execution resumes at the statement after the one that
    ''' failed.
    ''' </summary>
    Public Function Conto_Collegato(ByRef Conto) As Double
        Dim rCon As New ADODB.Recordset

        Conto_Collegato = 0
        On Error GoTo errore
        ApriConto(rCon, Conto)
        If Not rCon.EOF Then
            Conto_Collegato = rCon.Fields("IdGruppo").Value
        End If
        rCon.Close()
        Exit Function
errore:
        MsgBox(Err.Description)
        Resume Next

    End Function
    ''' <summary>
    ''' An empty Conto returns 0 without querying; there is no handler here, so database errors
    ''' reach the caller.
    ''' </summary>
    Public Function Progetto_Collegato(ByRef Conto) As Double
        Dim rCon As New ADODB.Recordset

        Progetto_Collegato = 0
        If IsNothing.IsNt(Conto) Then Exit Function
        Progetto_Collegato = 0
        ApriConto(rCon, Conto)
        If Not rCon.EOF Then
            rCon.MoveFirst()
            Progetto_Collegato = rCon.Fields("idprogetto").Value
        End If
        rCon.Close()
        Exit Function
    End Function
    ''' <summary>
    ''' Conto is bound as an adDouble parameter instead of being joined into the SQL. The Recordset
    ''' is an object reference, so the caller's recordset is the one opened, and the caller must
    ''' close it.
    ''' </summary>
    Private Sub ApriConto(ByVal rCon As ADODB.Recordset, ByVal Conto As Object)
        Dim cmd As New ADODB.Command
        sSin = "SELECT  * From conti where IdConto = ?"
        cmd.ActiveConnection = cn
        cmd.CommandText = sSin
        cmd.Parameters.Append(cmd.CreateParameter("IdConto", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , Conto))
        rCon.Open(cmd, , ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
    End Sub
    ''' <summary>
    ''' Existence test: opens at most a slice of the named object on cn, and any error, such as a
    ''' missing name, yields False. The name is placed into the SQL as given.
    ''' </summary>
    Public Function TrovaVIEW(ByRef TblOutput As String) As Boolean
        Dim verofalso As Boolean
        Dim rCon As New ADODB.Recordset

        TrovaVIEW = False
        verofalso = False
        On Error GoTo ErrTable

        With rCon
            .Open("SELECT TOP 1 percent * from " & TblOutput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            .Close()
        End With
        TrovaVIEW = True
        Exit Function

ErrTable:
        TrovaVIEW = False
        Exit Function
    End Function
    ''' <summary>
    ''' Same test against the temp database opened from ApriSql.S_C_Temp; the connection is closed
    ''' on both the success path and the error path.
    ''' </summary>
    Public Function TrovaTempVIEW(ByRef TblOutput As String) As Boolean
        '-------------------------------------------------------------------
        ' Deve aprire il  database   Temp ed eseguire la query nelle tempView
        '-------------------------------------------------------------------
        Dim verofalso As Boolean
        Dim rCon As New ADODB.Recordset
        Dim CnTmp As New ADODB.Connection

        TrovaTempVIEW = False
        verofalso = False
        On Error GoTo ErrTable

        With CnTmp
            .Open(ApriSql.S_C_Temp)
        End With
        With rCon
            .Open("SELECT TOP 1 percent * from " & TblOutput, CnTmp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            .Close()
        End With

        CnTmp.Close()
        TrovaTempVIEW = True
        Exit Function

ErrTable:
        If CnTmp.State = ADODB.ObjectStateEnum.adStateOpen Then CnTmp.Close()
        TrovaTempVIEW = False
        Exit Function
    End Function
    ''' <summary>
    ''' Same probe as TrovaVIEW, applied to a table name on cn.
    ''' </summary>
    Public Function TrovaTabella(ByRef TblOutput As String) As Boolean
        Dim verofalso As Boolean
        Dim rCon As New ADODB.Recordset

        TrovaTabella = False
        verofalso = False
        On Error GoTo ErrTable

        With rCon
            .Open("SELECT TOP 1 percent * from " & TblOutput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            .Close()
        End With
        TrovaTabella = True
        Exit Function

ErrTable:
        TrovaTabella = False
        Exit Function
    End Function
    ''' <summary>
    ''' The error handler is set only after the temp connection opens, so a failure to connect
    ''' raises to the caller instead of returning False.
    ''' </summary>
    Public Function TrovaTabellaEsterna(ByRef TblOutput As String, ByRef NomeFile As String) As Boolean
        Dim verofalso As Boolean
        Dim rCon As New ADODB.Recordset
        Dim CnTmp As New ADODB.Connection

        TrovaTabellaEsterna = False
        verofalso = False
        With CnTmp
            .Open(ApriSql.S_C_Temp)
        End With
        On Error GoTo ErrTable

        With rCon
            .Open("SELECT TOP 1 percent * from " & TblOutput, CnTmp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            .Close()
        End With
        CnTmp.Close()
        TrovaTabellaEsterna = True
        Exit Function

ErrTable:
        If CnTmp.State = ADODB.ObjectStateEnum.adStateOpen Then CnTmp.Close()
        TrovaTabellaEsterna = False
        Exit Function
    End Function

    ''' <summary>
    ''' Same as TrovaTabellaEsterna: a failure to connect is raised to the caller, and only a failed
    ''' query returns False.
    ''' </summary>
    Public Function TrovaTabellaSqlTemp(ByRef TblOutput As String, Optional ByRef NomeFile As String = "") As Boolean
        Dim verofalso As Boolean
        Dim rCon As New ADODB.Recordset
        Dim CnTmp As New ADODB.Connection

        TrovaTabellaSqlTemp = False
        verofalso = False
        With CnTmp
            .Open(ApriSql.S_C_Temp)
        End With
        On Error GoTo ErrTable

        With rCon
            .Open("SELECT TOP 1 percent * from " & TblOutput, CnTmp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            .Close()
        End With
        CnTmp.Close()
        TrovaTabellaSqlTemp = True
        Exit Function

ErrTable:
        If CnTmp.State = ADODB.ObjectStateEnum.adStateOpen Then CnTmp.Close()
        TrovaTabellaSqlTemp = False
        Exit Function


    End Function
    ''' <summary>
    ''' Connects to the archive database, whose name is Nome_Db with "Archivio" appended, e.g.
    ''' Contab becomes ContabArchivio. A failure to connect is raised to the caller because the
    ''' handler comes later.
    ''' </summary>
    Public Function TrovaTabellaArchivio(ByRef TblOutput As String, Optional ByRef NomeFile As String = "") As Boolean
        Dim verofalso As Boolean
        Dim rCon As New ADODB.Recordset
        Dim CnTmp As New ADODB.Connection

        With CnTmp
            .Open(ApriSql.Leggi_Server & "DATABase=" & ApriSql.Nome_Db & "Archivio")
        End With
        TrovaTabellaArchivio = False
        verofalso = False
        On Error GoTo ErrTable

        With rCon
            .Open("SELECT TOP 1 percent * from " & TblOutput, CnTmp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            .Close()
        End With
        CnTmp.Close()
        TrovaTabellaArchivio = True
        Exit Function

ErrTable:
        If CnTmp.State = ADODB.ObjectStateEnum.adStateOpen Then CnTmp.Close()
        TrovaTabellaArchivio = False
        Exit Function
    End Function
    ''' <summary>
    ''' Copies a file through the shell (wFunc 2 is FO_COPY) to the same path with its last four
    ''' characters replaced by ".MDB", e.g. C:\dati\x.bak becomes C:\dati\x.MDB. The function's
    ''' return value stays "".
    ''' </summary>
    Function Export_Copy() As String
        Export_Copy = ""
        Dim SHFileOp As SHFILEOPSTRUCT
        Dim i As Integer
        i = 0
        Dim wFunc As Integer
        Dim strA As String
        wFunc = 2
        strA = ""
        ' strA is passed ByRef to LeggiDirectory and is then used as the source path.
        LeggiDirectory(strA)
        With SHFileOp
            .hWnd = 0
            .wFunc = 0
            .pFrom = ""
            .pTo = ""
            .fFlags = 0
            .fAnyOperationsAborted = 0
            .hNameMappings = 0
            .lpszProgressTitle = ""
            .wFunc = wFunc
            ' The shell reads pFrom and pTo as null-separated lists, so each must end with two
            ' null characters.
            .pFrom = strA & vbNullChar & vbNullChar
            .pTo = Mid$(strA, 1, Len(strA) - 4) & ".MDB" & vbNullChar & vbNullChar
            i = 0
            i = SHFileOperation(SHFileOp)
        End With

    End Function

End Module
