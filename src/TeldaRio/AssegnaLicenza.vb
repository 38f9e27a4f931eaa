''' <summary>
''' Derives a 30-character code from the serial number that NomeHD reports for drive C.
''' CalcolaLicenza builds a 30-character seed from that serial, then runs it twice through a
''' substitution over a 36-symbol alphabet, where each output character depends on the current input
''' symbol and a value carried over from the previous step. The second pass's result goes back
''' through its ByRef argument. CalcolaStringa builds its seed the same way, except that the first
''' 13 characters come from the first row of the ControlloLicenza table; it runs a single pass and
''' writes the result into PreLicenza. Both functions use VariabiliComuni.i as their loop counter,
''' so any call changes that shared value.
''' </summary>
Module AssegnaLicenza

    Private Const SYNCHRONIZE As Integer = &H100000
    Private Const NORMAL_PRIORITY_CLASS As Integer = &H20S
    Private Declare Function OpenProcess Lib "kernel32.dll" (ByVal dwAccess As Integer, ByVal fInherit As Short, ByVal hObject As Integer) As Integer

    Private Structure STARTUPINFO
        Public cb As Integer
        Public lpReserved As String
        Public lpDesktop As String
        Public lpTitle As String
        Public dwX As Integer
        Public dwY As Integer
        Public dwXSize As Integer
        Public dwYSize As Integer
        Public dwXCountChars As Integer
        Public dwYCountChars As Integer
        Public dwFillAttribute As Integer
        Public dwflags As Integer
        Public wShowWindow As Short
        Public cbReserved2 As Short
        Public lpReserved2 As Integer
        Public hStdInput As Integer
        Public hStdOutput As Integer
        Public hStdError As Integer
    End Structure
    Private Structure PROCESS_INFORMATION
        Public hProcess As Integer
        Public hThread As Integer
        Public dwProcessId As Integer
        Public dwThreadId As Integer
    End Structure

    Private Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Integer, ByVal uExitCode As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer

    ''' <summary>
    ''' Writes the code into StringaLicenza. The return value is NonTrovata, which keeps its initial
    ''' value of 0 (False), so the result is carried only by the argument.
    ''' </summary>
    Public Function CalcolaLicenza(ByRef StringaLicenza As String) As Boolean
        Dim x As String = " "
        Dim x1 As String = " "
        Dim x2 As String = "  "
        Dim NonTrovata As Boolean
        Dim Caratteri As String
        Dim StrTrovata As String
        Dim NumeroCar As Short
        Dim PosizioneCar As Short
        Dim KnotCar As Short
        Dim Si As Short
        Dim no As Short
        Dim SiNo As Short
        Dim StringaCar As String
        Dim StringaNumeroSeriaale As String
        Dim ChiaveProgramma As String
        Dim NumeroNumeroSeriaale As Short
        Dim LnCh As String
        Dim DataInput As String
        Dim ChiavePrdct As String
        Dim ChiaveTexto As String
        Dim CodiceTrovato As String
        Dim Cifra As Short
        Dim ChiaveAppoggio As String
        Dim Serie As Short
        Dim Tranello As Short
        Dim TranDueVolte As Short
        Dim UnSoloTran As Short
        Dim ChiaveTreVolte As Short
        Dim DieciDiUna As Short
        Dim DieciDiDue As Short
        Dim QuantoResta As Short
        Dim TrovaChiave As String
        Dim Provino As Short

        ChiaveAppoggio = ""
        DataInput = ""
        Caratteri = ""
        VariabiliComuni.i = 0
        PosizioneCar = 0
        NumeroCar = 0
        Si = 0
        no = 0
        SiNo = 0
        StringaNumeroSeriaale = ""
        ChiaveProgramma = ""
        NumeroNumeroSeriaale = 0
        ChiaveTexto = ""
        StrTrovata = ""
        ChiavePrdct = ""
        ChiaveTexto = ""
        LnCh = ""
        StringaCar = ""
        Cifra = 0
        CodiceTrovato = ""
        NonTrovata = 0
        TrovaChiave = ""

        Cifra = 0
        Serie = 0
        Tranello = 0
        UnSoloTran = 0
        TranDueVolte = 0
        DieciDiUna = 0
        DieciDiDue = 0
        QuantoResta = 0
        Provino = 0

        'secondo

        ChiaveProgramma = ""
        ChiavePrdct = "1234567890abcdefghijklmnopqrstvwxyz-"
        DataInput = ""
        ChiaveProgramma = ""

        ' The fixed padding makes the text at least 33 characters long, so the 17- and
        ' 13-character loops below always have enough input even when the serial is short.
        ChiaveProgramma = NomeHD.GetSerialNumber("C") & "NumeroSerieNumeroSerieNumeroSerie"

        NumeroNumeroSeriaale = Len(ChiaveProgramma)
        ' Takes the first 17 characters of the padded serial and turns each space into s, in both
        ' ChiaveProgramma and DataInput.
        For VariabiliComuni.i = 1 To 17
            If Mid(ChiaveProgramma, VariabiliComuni.i, 1) = " " Then
                Mid(ChiaveProgramma, VariabiliComuni.i, 1) = "s"
            End If
            x1 = Mid(ChiaveProgramma, VariabiliComuni.i, 1)
            DataInput = DataInput & x1
        Next

        ' ChiaveProgramma still carries the s replacements made above, so ChiaveTexto becomes the
        ' first 13 characters of the same text that DataInput starts with.
        ChiaveProgramma = ChiaveProgramma & "AliseiAliseiAliseiAliseiAlisei"

        NumeroNumeroSeriaale = Len(ChiaveProgramma)
        For VariabiliComuni.i = 1 To 13
            If Mid(ChiaveProgramma, VariabiliComuni.i, 1) = " " Then
                Mid(ChiaveProgramma, VariabiliComuni.i, 1) = "p"
            End If
            x1 = Mid(ChiaveProgramma, VariabiliComuni.i, 1)
            ChiaveTexto = ChiaveTexto & x1
        Next

        ' The seed is 13 + 17 = 30 characters long, which matches the 30 iterations below. It is
        ' lowercased so that letters can match the lowercase alphabet.
        StringaNumeroSeriaale = ChiaveTexto & DataInput
        NumeroNumeroSeriaale = 0
        NumeroNumeroSeriaale = 30
        ' ChiavePrdct holds 36 symbols: ten digits, the letters a to z without u, and a hyphen.
        ' KnotCar is therefore 36.
        KnotCar = Len(ChiavePrdct)

        ChiaveProgramma = ""
        CodiceTrovato = ""
        StringaNumeroSeriaale = StrConv(StringaNumeroSeriaale, VbStrConv.Lowercase)
        DieciDiUna = 0
        ' DieciDiDue carries a value from one character to the next; 30 is the starting value for
        ' the first character.
        DieciDiDue = 30
        VariabiliComuni.i = 0
        For VariabiliComuni.i = 1 To NumeroNumeroSeriaale
            ' Estrae il carattere corrente
            x = ""
            x = Mid(StringaNumeroSeriaale, VariabiliComuni.i, 1)
            ' Ricerca il carattere corrente in ChiavePrdct
            Cifra = 0
            x1 = ""
            ' From here on, any run-time error in the method resumes at the next statement instead
            ' of stopping it.
            On Error Resume Next
            ' Linear search: Cifra ends as the 1-based position of x in ChiavePrdct, or as 37 when
            ' x is not there.
            Do Until x1 = x
                Cifra = Cifra + 1
                If Cifra > KnotCar Then
                    Exit Do
                End If
                x1 = Mid(ChiavePrdct, Cifra, 1)
                ' Se il carattere non è presente in ChiavePrdct
            Loop
            ' A character not found in ChiavePrdct is treated as if it sat at position 3, so
            ' DieciDiUna becomes 33.
            If Cifra > KnotCar Then
                Cifra = 3
            End If
            ' Reverses the position, so 1 gives 35 and 35 gives 1. The hyphen at 36 would give 0,
            ' and the next check maps it to 35 instead.
            DieciDiUna = KnotCar - Cifra
            ' Se il carattere è in ultima posizione
            If Cifra = 36 Then
                DieciDiUna = 35
            End If
            ChiaveAppoggio = ""
            ' Serie keeps only the units digit of DieciDiUna plus the carried value, with 0
            ' replaced by 36. DieciDiDue briefly holds the tens digit and is overwritten below.
            Serie = DieciDiUna + DieciDiDue
            DieciDiDue = Serie \ 10
            Tranello = DieciDiDue * 10
            UnSoloTran = Serie - Tranello
            Serie = UnSoloTran
            'al posto di unstranello
            If Serie = 0 Then
                Serie = 36
            End If
            ' The new index is (Serie * 3) mod 36: units digits 1 to 9 give 3, 6, ..., 27, and
            ' Serie 36 gives 0. This index both picks the output character and becomes the value
            ' carried to the next character. Example: a is at position 11, so DieciDiUna is 25;
            ' with the carry at 30, Serie is 55, its units digit is 5, the index is 15, the output
            ' is e, and the next carry is 15.
            TranDueVolte = Serie * 3
            ChiaveTreVolte = TranDueVolte \ 36
            QuantoResta = ChiaveTreVolte * 36
            DieciDiDue = TranDueVolte - QuantoResta
            ' Se il nuovo carattere è fuori dal limite della ChiavePrdct
            If DieciDiDue > KnotCar Then
                DieciDiDue = KnotCar - 1
            End If
            ' Regolazione eventuale carattere fuori ChiavePrdct
            If IsNothing.IsNt(DieciDiDue) Then
                DieciDiDue = 35
            End If
            ChiaveAppoggio = Mid(ChiavePrdct, DieciDiDue, 1)
            ' Adds one output character per seed character, so after 30 iterations CodiceTrovato
            ' holds the first-pass result.
            CodiceTrovato = CodiceTrovato & ChiaveAppoggio
        Next
        'terzo
        StrTrovata = CodiceTrovato
        ' The second pass applies the same steps to the first-pass output, with the carry reset to
        ' 30.
        StringaCar = StrConv(StrTrovata, VbStrConv.Lowercase)
        DieciDiUna = 0
        DieciDiDue = 30
        VariabiliComuni.i = 0
        For VariabiliComuni.i = 1 To NumeroNumeroSeriaale
            ' Estrae il carattere corrente
            x = ""
            x = Mid(StringaCar, VariabiliComuni.i, 1)
            ' Ricerca il carattere corrente in ChiavePrdct
            Cifra = 0
            x1 = ""
            On Error Resume Next
            Do Until x1 = x
                Cifra = Cifra + 1
                If Cifra > KnotCar Then
                    Exit Do
                End If
                x1 = Mid(ChiavePrdct, Cifra, 1)
                ' Se il carattere non è presente in ChiavePrdct
            Loop
            If Cifra > KnotCar Then
                Cifra = 3
            End If
            DieciDiUna = KnotCar - Cifra
            ' Se il carattere è in ultima posizione
            If Cifra = 36 Then
                DieciDiUna = 35
            End If
            ' Calcolo del nuovo carattere
            ChiaveAppoggio = ""
            Serie = DieciDiUna + DieciDiDue
            DieciDiDue = Serie \ 10
            Tranello = DieciDiDue * 10
            UnSoloTran = Serie - Tranello
            Serie = UnSoloTran
            'al posto di unSoloTran
            If Serie = 0 Then
                Serie = 36
            End If
            TranDueVolte = Serie * 3
            ChiaveTreVolte = TranDueVolte \ 36
            QuantoResta = ChiaveTreVolte * 36
            DieciDiDue = TranDueVolte - QuantoResta
            ' Se il nuovo carattere è fuori dal limite della ChiavePrdct
            If DieciDiDue > KnotCar Then
                DieciDiDue = KnotCar - 1
            End If
            ' Regolazione eventuale carattere fuori ChiavePrdct
            If IsNothing.IsNt(DieciDiDue) Then
                DieciDiDue = 35
            End If
            ChiaveAppoggio = Mid(ChiavePrdct, DieciDiDue, 1)
            TrovaChiave = TrovaChiave & ChiaveAppoggio
        Next
        ' Only the second-pass result leaves the method; the first-pass CodiceTrovato is
        ' discarded.
        StringaLicenza = TrovaChiave
        'Ora la stringa è stata trovata
        Return NonTrovata
    End Function

    ''' <summary>
    ''' The result is written into PreLicenza, and the function's own return value is always an
    ''' empty string.
    ''' </summary>
    Public Function CalcolaStringa(ByRef PreLicenza As String) As String
        Dim x As String = " "
        Dim x1 As String = " "
        Dim x2 As String = "  "
        Dim NonTrovata As Boolean
        Dim Caratteri As String
        Dim StrTrovata As String
        Dim NumeroCar As Short
        Dim PosizioneCar As Short
        Dim KnotCar As Short
        Dim Si As Short
        Dim no As Short
        Dim SiNo As Short
        Dim StringaCar As String
        Dim StringaNumeroSeriaale As String
        Dim ChiaveProgramma As String
        Dim NumeroNumeroSeriaale As Short
        Dim LnCh As String
        Dim DataInput As String
        Dim ChiavePrdct As String
        Dim ChiaveTexto As String
        Dim CodiceTrovato As String
        Dim Cifra As Short
        Dim ChiaveAppoggio As String
        Dim Serie As Short
        Dim Tranello As Short
        Dim TranDueVolte As Short
        Dim UnSoloTran As Short
        Dim ChiaveTreVolte As Short
        Dim DieciDiUna As Short
        Dim DieciDiDue As Short
        Dim QuantoResta As Short
        Dim TrovaChiave As String
        Dim Provino As Short

        ChiavePrdct = "1234567890abcdefghijklmnopqrstvwxyz-"
        ChiaveAppoggio = ""
        DataInput = ""
        Caratteri = ""
        VariabiliComuni.i = 0
        PosizioneCar = 0
        NumeroCar = 0
        Si = 0
        no = 0
        SiNo = 0
        StringaNumeroSeriaale = ""
        ChiaveProgramma = ""
        NumeroNumeroSeriaale = 0
        ChiaveTexto = ""
        StrTrovata = ""
        ChiavePrdct = ""
        ChiaveTexto = ""
        LnCh = ""
        PreLicenza = ""
        StringaCar = ""
        Cifra = 0
        CodiceTrovato = ""
        NonTrovata = 0
        TrovaChiave = ""

        Cifra = 0
        Serie = 0
        Tranello = 0
        UnSoloTran = 0
        TranDueVolte = 0
        DieciDiUna = 0
        DieciDiDue = 0
        QuantoResta = 0
        Provino = 0

        'inizio - 1
        ChiaveProgramma = ""
        DataInput = ""
        ChiaveProgramma = ""

        ' Same 17-character extraction as in CalcolaLicenza, so DataInput depends only on the
        ' drive serial.
        ChiaveProgramma = NomeHD.GetSerialNumber("C") & "NumeroSerieNumeroSerieNumeroSerie"

        NumeroNumeroSeriaale = Len(ChiaveProgramma)
        For VariabiliComuni.i = 1 To 17
            If Mid(ChiaveProgramma, VariabiliComuni.i, 1) = " " Then
                Mid(ChiaveProgramma, VariabiliComuni.i, 1) = "s"
            End If
            x1 = Mid(ChiaveProgramma, VariabiliComuni.i, 1)
            DataInput = DataInput & x1
        Next

        TblInput = "ControlloLicenza"
        ' Opens the whole ControlloLicenza table on rrcd0 and reads ChiaveProgramma from its first
        ' row; that value replaces the serial as the source of the 13 leading seed characters. An
        ' empty table makes MoveFirst raise an error, and at this point no On Error Resume Next is
        ' in effect yet.
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()

        ChiaveProgramma = rrcd0.Fields("ChiaveProgramma").Value
        rrcd0.Close()
        ChiaveProgramma = ChiaveProgramma & "AliseiAliseiAliseiAliseiAlisei"

        NumeroNumeroSeriaale = Len(ChiaveProgramma)
        For VariabiliComuni.i = 1 To 13
            If Mid(ChiaveProgramma, VariabiliComuni.i, 1) = " " Then
                Mid(ChiaveProgramma, VariabiliComuni.i, 1) = "p"
            End If
            x1 = Mid(ChiaveProgramma, VariabiliComuni.i, 1)
            ChiaveTexto = ChiaveTexto & x1
        Next

        ' The seed is the 13 stored characters followed by the 17 serial characters, 30 in all,
        ' and it is lowercased next.
        StringaNumeroSeriaale = ChiaveTexto & DataInput
        NumeroNumeroSeriaale = 0
        NumeroNumeroSeriaale = 30
        KnotCar = Len(ChiavePrdct)

        CodiceTrovato = ""
        ChiaveProgramma = ""
        StringaNumeroSeriaale = StrConv(StringaNumeroSeriaale, VbStrConv.Lowercase)
        DieciDiUna = 0
        DieciDiDue = 30
        VariabiliComuni.i = 0
        ' Uses the same per-character steps as the first pass of CalcolaLicenza, with the carry
        ' starting at 30. Only this one pass runs here.
        For VariabiliComuni.i = 1 To NumeroNumeroSeriaale
            ' Estrae il carattere corrente
            x = ""
            x = Mid(StringaNumeroSeriaale, VariabiliComuni.i, 1)
            ' Ricerca il carattere corrente in ChiavePrdct
            Cifra = 0
            x1 = ""
            On Error Resume Next
            Do Until x1 = x
                Cifra = Cifra + 1
                If Cifra > KnotCar Then
                    Exit Do
                End If
                x1 = Mid(ChiavePrdct, Cifra, 1)
                ' Se il carattere non è presente in ChiavePrdct
            Loop
            If Cifra > KnotCar Then
                Cifra = 3
            End If
            DieciDiUna = KnotCar - Cifra
            ' Se il carattere è in ultima posizione
            If Cifra = 36 Then
                DieciDiUna = 35
            End If
            ChiaveAppoggio = ""
            Serie = DieciDiUna + DieciDiDue
            DieciDiDue = Serie \ 10
            Tranello = DieciDiDue * 10
            UnSoloTran = Serie - Tranello
            Serie = UnSoloTran
            'al posto di unstranello
            If Serie = 0 Then
                Serie = 36
            End If
            TranDueVolte = Serie * 3
            ChiaveTreVolte = TranDueVolte \ 36
            QuantoResta = ChiaveTreVolte * 36
            DieciDiDue = TranDueVolte - QuantoResta
            ' Se il nuovo carattere è fuori dal limite della ChiavePrdct
            If DieciDiDue > KnotCar Then
                DieciDiDue = KnotCar - 1
            End If
            ' Regolazione eventuale carattere fuori ChiavePrdct
            If IsNothing.IsNt(DieciDiDue) Then
                DieciDiDue = 35
            End If
            ChiaveAppoggio = Mid(ChiavePrdct, DieciDiDue, 1)
            CodiceTrovato = CodiceTrovato & ChiaveAppoggio
        Next

        ' Assegnazione della stringa crittografata
        'Fine - Calcola Stringa

        PreLicenza = ""
        ' Copies the first 30 characters of CodiceTrovato into PreLicenza, which was cleared at
        ' the start of the method.
        For VariabiliComuni.i = 1 To NumeroNumeroSeriaale
            PreLicenza = PreLicenza & Mid(CodiceTrovato, VariabiliComuni.i, 1)
        Next
        Return ""
    End Function

End Module
