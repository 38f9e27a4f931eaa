' Shared helpers for date checks and date arithmetic, table and view existence probes, account
' code lengths, linked group and project lookups, fixed-width padding and a shell file copy. The
' probes open a small query and treat any error as absence. Some probes use the main connection
' cn, others a fresh connection on S_C_Temp that they close on both paths. The module-level Rcd1
' is opened and closed within each length function, so these must not run while another of them
' holds it open. sSin holds the last lookup SQL.
Imports adodb
Module Funzioni_base
    Private sSin As String
    Private Rcd1 As New Recordset

    ''' <summary>
    ''' True only when data is set and falls after F_DataBilancio; e.g. with the balance date at
    ''' 31/12 of a year, data on that same day returns False.
    ''' </summary>
    Function ControllaDateBack(ByRef data As Object, ByRef data_report As Object, ByRef C_progetto1 As Object, ByRef C_Sede As Object) As Boolean
        ControllaDateBack = True

        If IsNt(data) Then
            ControllaDateBack = False
            Exit Function
        End If

        Dim data_def As Date

        'Data def deve essere maggiore della data bilancio altrimenti esce errore 
        data_def = F_DataBilancio()
        If data_def >= CDate(data) Then
            ControllaDateBack = False
            Exit Function
        Else
        End If


    End Function
    ''' <summary>
    ''' The table exists when a TOP 10 select on it opens; any error jumps to L0 and leaves False.
    ''' </summary>
    Function VerificaEsisteTabella(ByRef Nomebudget As String) As Boolean
        VerificaEsisteTabella = False

        TblInput = "Select top 10 * from " + Nomebudget

        Dim Rcd1 As New Recordset


        With Rcd1
            On Error GoTo L0
            .Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            VerificaEsisteTabella = True
            .Close()
        End With

L0:
    End Function

    ''' <summary>
    ''' FineAnno overrides FineMese. Day 0 of the next month is the month's last day, so 15/02/2023
    ''' with FineMese gives 29/02/2024. Without flags, 29/02/2024 becomes DateSerial(2025, 2, 29),
    ''' which rolls to 01/03/2025. Empty or non-date input returns "".
    ''' </summary>
    Function F_DataIncrAnno(ByVal data As String, ByVal FineMese As Boolean, ByVal FineAnno As Boolean) As String
        F_DataIncrAnno = ""
        If IsNt(data) Then Exit Function
        If Not IsDate(data) Then Exit Function
        F_DataIncrAnno = DateSerial(Year(data) + 1, Month(data), DateAndTime.Day(data))
        If FineAnno Then
            F_DataIncrAnno = DateSerial(Year(data) + 1, 12, 31)
        ElseIf FineMese Then
            F_DataIncrAnno = DateSerial(Year(data) + 1, Month(data) + 1, 0)
        End If

    End Function


    ''' <summary>
    ''' DateSerial carries month overflow into the year. 31/01/2024 plus 1 gives DateSerial(2024, 2,
    ''' 31), which is 02/03/2024; with FineMese it gives 29/02/2024.
    ''' </summary>
    Function F_DataIncrMese(ByVal data As String, ByVal Mesi As Integer, ByVal FineMese As Boolean) As String
        F_DataIncrMese = ""
        If IsNt(data) Then Exit Function
        If Not IsDate(data) Then Exit Function
        F_DataIncrMese = DateSerial(Year(data), Month(data) + Mesi, DateAndTime.Day(data))
        If FineMese Then F_DataIncrMese = DateSerial(Year(data), Month(data) + Mesi + 1, 0)

    End Function


    ''' <summary>
    ''' Left-pads N with Car up to Len characters. For 42, 5 and "0": five pad characters, 2 digits,
    ''' keep 3, giving "00042". When N has more digits than Len, one pad character is kept and the
    ''' whole number follows, so 123456 with Len 4 gives "0123456".
    ''' </summary>
    Function FormatIntZero(ByVal N As Long, ByVal Len As Integer, ByVal Car As String) As String
        Dim Stringa As String
        Dim Se_Cifre As Integer

        FormatIntZero = Car
        If Not IsNumeric(N) Then Exit Function

        Dim N1 As Long
        N1 = 0

        Stringa = ""
        Se_Cifre = 0
        For i = 0 To Len - 1
            Stringa = Stringa + Car
        Next

        N1 = N
        Select Case N1
            Case Is < 10
                Se_Cifre = 1
            Case Is < 100
                Se_Cifre = 2
            Case Is < 1000
                Se_Cifre = 3
            Case Is < 10000
                Se_Cifre = 4
            Case Is < 100000
                Se_Cifre = 5
            Case Is < 1000000
                Se_Cifre = 6
            Case Else
                Se_Cifre = CStr(N1).Length
        End Select


        If Se_Cifre > Len Then Se_Cifre = Len - 1
        Stringa = Left(Stringa, Len - Se_Cifre) & N1

        FormatIntZero = Stringa

    End Function


    'Restituiscono lunghezze 
    Public Function Mastro_lungo() As Double
        Dim Mastro As Double
        Mastro = 2
        Rcd1.Open("select * from TabellaUilityConti where id = 2", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not Rcd1.EOF Then
            Rcd1.MoveFirst()
            Mastro = Rcd1.Fields("Lunghezza").Value
        Else
            Mastro = 3
        End If

        Rcd1.Close()
        Return Mastro

    End Function
    ''' <summary>
    ''' Conto length from row id 3, defaulting to 3 when absent.
    ''' </summary>
    Public Function Conto_lungo() As Double
        Dim conto As Double

        conto = 2

        Rcd1.Open("select * from TabellaUilityConti where id = 3", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not Rcd1.EOF Then
            Rcd1.MoveFirst()
            conto = Rcd1.Fields("Lunghezza").Value
        Else
            conto = 3
        End If

        Rcd1.Close()
        Return conto
    End Function
    ''' <summary>
    ''' Sottoconto length from row id 4, defaulting to 4 when absent; the initial 5 is always
    ''' overwritten.
    ''' </summary>
    Public Function SConto_lungo() As Double
        Dim Sconto As Double

        Sconto = 5

        Rcd1.Open("select * from TabellaUilityConti where id = 4", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not Rcd1.EOF Then
            Rcd1.MoveFirst()
            Sconto = Rcd1.Fields("Lunghezza").Value
        Else
            Sconto = 4
        End If

        Rcd1.Close()
        Return Sconto
    End Function

    ''' <summary>
    ''' Standard accounts when row id 1 has Lunghezza 0; a missing row gives False.
    ''' </summary>
    Public Function Conti_standard() As Boolean
        Conti_standard = False
        Rcd1.Open("select * from TabellaUilityConti where id = 1", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not Rcd1.EOF Then
            Rcd1.MoveFirst()
            If Rcd1.Fields("Lunghezza").Value = 0 Then Conti_standard = True Else Conti_standard = False
        End If
        Rcd1.Close()
    End Function

    ''' <summary>
    ''' Returns the IdGruppo of the account, or 0 when none matches. On error it shows the message
    ''' and Resume Next continues, so the recordset is still closed.
    ''' </summary>
    Function Conto_Collegato(ByRef Conto As Double) As Double
        Dim Rcd As New Recordset
        Conto_Collegato = 0
        sSin = "SELECT  * From conti where Idconto =" & Conto
        On Error GoTo L0
        Rcd.Open(sSin, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Rcd.EOF Then GoTo E
        Conto_Collegato = Rcd.Fields("IdGruppo").Value
E:
        Rcd.Close()
        Exit Function
L0:
        MsgBox(Err.Description)
        Resume Next
    End Function

    ''' <summary>
    ''' Returns the account's idprogetto, or 0 for an empty argument or an unknown account; there is
    ''' no error handler, so query failures reach the caller.
    ''' </summary>
    Function Progetto_Collegato(ByRef Conto As Object) As Double
        Dim Rcd As New Recordset
        Progetto_Collegato = 0
        If IsNt(Conto) Then Exit Function
        Progetto_Collegato = 0
        sSin = "SELECT  * From conti where IdConto =" & Conto
        With Rcd
            .Open(sSin, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then .MoveFirst() : Progetto_Collegato = .Fields("idprogetto").Value
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Probes a view with TOP 1 PERCENT on cn; True only when the open succeeds. Also resets the
    ''' shared verofalso.
    ''' </summary>
    Function TrovaVIEW(ByRef TblOutput As String) As Boolean
        Dim Rcd1 As New Recordset
        TrovaVIEW = False
        verofalso = False
        On Error GoTo L0
        With Rcd1
            .Open("SELECT TOP 1 percent * from " + TblOutput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            .Close()
        End With
        TrovaVIEW = True
        Exit Function
L0:
    End Function


    ''' <summary>
    ''' Same probe on a new connection to S_C_Temp. Errors while opening that connection occur
    ''' before On Error and reach the caller.
    ''' </summary>
    Function TrovaTempVIEW(ByRef TblOutput As String) As Boolean
        Dim CnOutput As New Connection
        Dim RcdOutput As Recordset
        TrovaTempVIEW = False
        CnOutput = New Connection
        CnOutput.Open(S_C_Temp, "", "")
        RcdOutput = New Recordset
        verofalso = False
        On Error GoTo L0
        With RcdOutput
            .Open("SELECT TOP 1 percent * from " + TblOutput, CnOutput, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            .Close()
        End With
        CnOutput.Close()
        TrovaTempVIEW = True
        Exit Function
L0:
        CnOutput.Close()

    End Function
    Function TrovaTabella(ByRef TblOutput As String) As Boolean
        Dim Rcd1 As New Recordset
        TrovaTabella = False
        On Error GoTo L0
        With Rcd1
            .Open("SELECT TOP 1 percent * from " + TblOutput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            .Close()
        End With
        TrovaTabella = True
        Exit Function
L0:

    End Function

    ''' <summary>
    ''' Probe on S_C_Temp. The local verofalso hides the shared one, so the shared value is
    ''' untouched here.
    ''' </summary>
    Function TrovaTabellaEsterna(ByRef TblOutput As String, ByRef NomeFile As String) As Boolean
        Dim CnOutput As Connection
        Dim RcdOutput As Recordset
        Dim verofalso As Boolean : verofalso = False
        CnOutput = New Connection

        CnOutput.Open(S_C_Temp, "", "")
        RcdOutput = New Recordset
        On Error GoTo L0
        With RcdOutput
            .Open("SELECT TOP 1 percent * from " + TblOutput, CnOutput, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            .Close()
        End With
        CnOutput.Close()
        TrovaTabellaEsterna = True
        Exit Function
L0:
        CnOutput.Close()
        TrovaTabellaEsterna = False
    End Function

    ''' <summary>
    ''' Same probe on S_C_Temp as TrovaTempVIEW, without touching verofalso.
    ''' </summary>
    Function TrovaTabellaSqlTemp(ByRef TblOutput As String, Optional ByRef NomeFile As String = "") As Boolean
        Dim CnOutput As Connection
        Dim RcdOutput As Recordset
        TrovaTabellaSqlTemp = False
        CnOutput = New Connection
        CnOutput.Open(S_C_Temp, "", "")
        RcdOutput = New Recordset
        On Error GoTo L0
        With RcdOutput
            .Open("SELECT TOP 1 percent * from " + TblOutput, CnOutput, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            .Close()
        End With
        CnOutput.Close()
        TrovaTabellaSqlTemp = True
        Exit Function
L0:
        CnOutput.Close()
    End Function

    ''' <summary>
    ''' Layout passed by reference to the ANSI SHFileOperationA of shell32.
    ''' </summary>
    Structure SHFILEOPSTRUCT
        Dim hWnd As Integer
        Dim wFunc As Integer
        Dim pFrom As String
        Dim pTo As String
        Dim fFlags As Integer
        Dim fAnyOperationsAborted As Integer
        Dim hNameMappings As Integer
        Dim lpszProgressTitle As String
    End Structure
    Public Declare Function SHFileOperation Lib "shell32.dll" Alias "SHFileOperationA" _
                (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer

    ''' <summary>
    ''' Copies the file named by LeggiDirectory to the same path with its last four characters
    ''' replaced by ".MDB", e.g. "x\db.bak" to "x\db.MDB". Always returns "". A path shorter than
    ''' four characters makes Mid raise an error.
    ''' </summary>
    Function Export_Copy() As String
        Dim Fop As SHFILEOPSTRUCT
        Dim lRetVal As Integer
        Dim strFiledb As String
        Dim lngFunc As Integer


        Export_Copy = ""
        lRetVal = 0
        lngFunc = 2 ' FO_COPY
        strFiledb = ""
        LeggiDirectory(strFiledb)

        'inizializza la variabile con dati vuoti o nulli
        Fop.hWnd = 0
        Fop.wFunc = 0
        Fop.pFrom = ""
        Fop.pTo = ""
        Fop.fFlags = 0
        Fop.fAnyOperationsAborted = 0
        Fop.hNameMappings = 0
        Fop.lpszProgressTitle = ""

        Fop.wFunc = lngFunc
        ' SHFileOperation reads pFrom and pTo as lists ended by two null characters.
        Fop.pFrom = strFiledb & vbNullChar & vbNullChar
        Fop.pTo = Mid(strFiledb, 1, Len(strFiledb) - 4) & ".MDB" & vbNullChar & vbNullChar


        lRetVal = SHFileOperation(Fop)

    End Function

    ''' <summary>
    ''' Right-aligns: prepends spaces up to leng, e.g. "12" with 5 gives "   12". A longer string
    ''' comes back whole, not cut.
    ''' </summary>
    Function StringaF_S(ByVal Str As String, ByVal leng As Integer) As String
        Dim Stringa As String
        Stringa = Str
        If Len(Stringa) > leng Then
            StringaF_S = Stringa
            Exit Function
        End If
        Do
            If Len(Stringa) >= leng Then
                StringaF_S = Stringa
                Exit Function
            End If
            Stringa = " " + Stringa
            StringaF_S = Stringa
        Loop
    End Function

    ''' <summary>
    ''' Left-aligns: appends spaces up to leng. A longer string is returned unchanged.
    ''' </summary>
    Function StringaF_D(ByVal Str As String, ByVal leng As Integer) As String
        Dim Stringa As String

        Stringa = Str
        If Len(Stringa) > leng Then
            StringaF_D = Stringa
            Exit Function
        End If
        Do
            If Len(Stringa) >= leng Then
                StringaF_D = Stringa
                Exit Function
            End If
            Stringa = Stringa + " "
            StringaF_D = Stringa
        Loop

    End Function

End Module
