''' <summary>
''' Validates Italian tax identifiers: the 16-character codice fiscale by its check character and
''' the 11-digit partita IVA by its check digit. CFISC and ControllaPIva report the outcome through
''' a ByRef Boolean and show a message box on failure, while F_CheckCFISC and F_CheckPIva return the
''' outcome with no message. Each fiscal-code routine hands over to its VAT counterpart when the
''' first 16 characters hold no letter A-Z and the code is exactly 11 characters long. The VAT
''' routines left-pad shorter codes with zeros through the ByRef parameter, so the caller's string
''' is changed.
''' </summary>
Module ControllaCodiciFiscali
    ''' <summary>
    ''' Set to False by ControllaPIva and F_CheckPIva as soon as a non-digit character is found.
    ''' </summary>
    Dim FlagPIva As Boolean
    ''' <summary>
    ''' Sets flag True only when the 16th character equals the check character computed from the
    ''' first 15, and False on a mismatch or an unknown character. On the path where no letter is
    ''' found and the length is not 11, flag keeps the caller's value, and the closing message
    ''' appears whenever flag is not True.
    ''' </summary>
    Public Sub CFISC(ByRef Codice As String, ByRef flag As Boolean)
        ' Dispari lists A-Z then 0-9 at indices 1-36; a character's index here is both its key
        ' into Pari and, for even positions, the source of its value.
        Dim Dispari(36) As String
        ' Pari holds the odd-position values at the same indices as Dispari; entries 27-36 repeat
        ' entries 1-10, so each digit scores like the letter in the same place in A-J.
        Dim Pari(72) As String
        Dim C16(32) As String
        Dim p1 As Short, p3 As Short, p4 As Short, p5 As Short
        ' When IsNt reports true the sub returns without touching flag and without a message.
        If IsNt(Codice) = True Then Exit Sub
        Dispari(1) = "A"
        Dispari(2) = "B"
        Dispari(3) = "C"
        Dispari(4) = "D"
        Dispari(5) = "E"
        Dispari(6) = "F"
        Dispari(7) = "G"
        Dispari(8) = "H"
        Dispari(9) = "I"
        Dispari(10) = "J"
        Dispari(11) = "K"
        Dispari(12) = "L"
        Dispari(13) = "M"
        Dispari(14) = "N"
        Dispari(15) = "O"
        Dispari(16) = "P"
        Dispari(17) = "Q"
        Dispari(18) = "R"
        Dispari(19) = "S"
        Dispari(20) = "T"
        Dispari(21) = "U"
        Dispari(22) = "V"
        Dispari(23) = "W"
        Dispari(24) = "X"
        Dispari(25) = "Y"
        Dispari(26) = "Z"
        Dispari(27) = "0"
        Dispari(28) = "1"
        Dispari(29) = "2"
        Dispari(30) = "3"
        Dispari(31) = "4"
        Dispari(32) = "5"
        Dispari(33) = "6"
        Dispari(34) = "7"
        Dispari(35) = "8"
        Dispari(36) = "9"
        Pari(1) = "01"
        Pari(2) = "00"
        Pari(3) = "05"
        Pari(4) = "07"
        Pari(5) = "09"
        Pari(6) = "13"
        Pari(7) = "15"
        Pari(8) = "17"
        Pari(9) = "19"
        Pari(10) = "21"
        Pari(11) = "02"
        Pari(12) = "04"
        Pari(13) = "18"
        Pari(14) = "20"
        Pari(15) = "11"
        Pari(16) = "03"
        Pari(17) = "06"
        Pari(18) = "08"
        Pari(19) = "12"
        Pari(20) = "14"
        Pari(21) = "16"
        Pari(22) = "10"
        Pari(23) = "22"
        Pari(24) = "25"
        Pari(25) = "24"
        Pari(26) = "23"
        Pari(27) = "01"
        Pari(28) = "00"
        Pari(29) = "05"
        Pari(30) = "07"
        Pari(31) = "09"
        Pari(32) = "13"
        Pari(33) = "15"
        Pari(34) = "17"
        Pari(35) = "19"
        Pari(36) = "21"
        If Codice = "" Then Exit Sub
        ' Mid past the end of the string yields an empty string, so a shorter code leaves empty
        ' entries that later fail the lookup and mark the code invalid.
        For i = 1 To 16
            C16(i) = Mid(Codice, i, 1)
        Next
        p1 = 0
        ' Stops at the first letter A-Z among positions 1-16 and goes on to the check-character
        ' sum; with no letter, an 11-character code is checked as a partita IVA and any other
        ' length jumps to the message with flag unchanged.
        Do
            p1 = (p1 + 1)
            If (C16(p1) >= "A") And (C16(p1) <= "Z") Then
            ElseIf p1 < 16 Then
                Continue Do
            ElseIf Len(Codice) = 11 Then
                ControllaPIva(Codice, flag)
                Exit Sub
            Else
                GoTo 1680
            End If
            Exit Do
        Loop
        p3 = 0
        p1 = 0
1700:   p1 = p1 + 2
        i = 0
        ' Linear scan of Dispari; a character that is none of the 36 entries, including an empty
        ' one, marks the code invalid.
        Do
            i = i + 1
            If C16(p1) = Dispari(i) Then Exit Do
            If i < 36 Then
            Else
                flag = False
                GoTo 1680
            End If
        Loop
        If i > 26 Then
            i = i - 26
        End If
        i = i - 1
        p3 = p3 + i
        If p1 < 14 Then GoTo 1700
        p1 = -1
1750:   p1 = p1 + 2
        i = 0
        Do
            i = i + 1
            If C16(p1) = Dispari(i) Then Exit Do
            If i < 36 Then
            Else
                flag = False
                GoTo 1680
            End If
        Loop
        p3 = p3 + Pari(i)
        If p1 < 15 Then GoTo 1750
        ' Takes the remainder of the sum by 26 and shifts it to a 1-based index into A-Z: a sum of
        ' 57 gives 57\26 = 2, 57-52 = 5, index 6, so the expected check character is "F".
        p4 = p3 \ 26
        p4 = p4 * 26
        p5 = p3 - p4
        p5 = p5 + 1
        flag = True
        If Not (C16(16) = Dispari(p5)) Then flag = False
1680:
        ' Also reached by jumps that never assign flag, so the message then depends on the value
        ' the caller passed in.
        If flag = True Then
        Else
            MsgBox("Codice fiscale formalmente ERRATO")
        End If
    End Sub
    ''' <summary>
    ''' Sets DIGIT True when all of the first 11 characters are digits and the last matches the
    ''' computed check digit, False when it does not. A non-digit leaves DIGIT as passed and only
    ''' clears FlagPIva; a message is shown unless DIGIT ends True.
    ''' </summary>
    Public Sub ControllaPIva(ByRef Codice As String, ByRef DIGIT As Boolean)
        Dim d(10) As String
        Dim c() As String
        Dim p(72) As String
        Dim Cifra As Short, p1 As Short, p2 As Integer, p3 As Short, p4 As Short
        If IsNt(Codice) = True Then Exit Sub
        Stringa = "00000000000"
        ' Left-pads with zeros to 11 characters, e.g. "1234567" becomes "00001234567"; a longer
        ' code is not trimmed, but only its first 11 characters are read.
        If Len(Codice) < 11 Then
            Codice = Mid(Stringa, 1, 11 - Len(Codice)) & Codice
        End If

        d(1) = "0"
        d(2) = "1"
        d(3) = "2"
        d(4) = "3"
        d(5) = "4"
        d(6) = "5"
        d(7) = "6"
        d(8) = "7"
        d(9) = "8"
        d(10) = "9"

        'Controlla il valore della partita iva che deve essere puramente numerico
        ReDim c(11)
        ' From here on, a runtime error moves execution to the next statement instead of being
        ' raised.
        On Error Resume Next
        For i = 1 To 11
            c(i) = Mid(Codice, i, 1)
        Next
        p1 = 0
        Do
            p1 = (p1 + 1)
            ' Any character other than a digit 0-9 rejects the number at once.
            If Not (c(p1) >= "0" AndAlso c(p1) <= "9") Then
                FlagPIva = False
            Else
                If p1 < 11 Then
                    Continue Do
                Else
                    ' Even positions 2-10 are doubled; a two-digit product is reduced to the sum
                    ' of its digits through its string form, e.g. 7 gives 14 and adds 1+4 = 5.
                    p3 = 0
                    p1 = 0
                    Do
                        p1 = p1 + 2
                        i = 0
                        i = CShort(c(p1))
                        p4 = i * 2
                        If p4 < 10 Then
                            p3 = p3 + p4
                        Else
                            p2 = 0
                            p2 = Left(p4, 1)
                            p3 = p3 + p2
                            p2 = Right(p4, 1)
                            p3 = p3 + p2
                        End If
                    Loop Until p1 >= 10
                    ' Odd positions 1-9 are added at face value, each character converted
                    ' implicitly to a number.
                    p1 = -1
                    Do
                        p1 = p1 + 2
                        p3 = p3 + c(p1)
                    Loop Until p1 >= 9
                    ' The check digit is 10 minus the last digit of the sum, wrapped by Mod 10: a
                    ' sum of 43 gives 7 and a sum of 40 gives 0.
                    If Not IsNt(Right(p3, 1)) Then
                        Cifra = (10 - Right(p3, 1)) Mod 10
                    Else
                        Cifra = 0
                    End If
                    DIGIT = True
                    ' The 11th character is compared with the numeric check digit through implicit
                    ' conversion.
                    If Not c(11) = Cifra Then
                        DIGIT = False
                    End If
                End If
            End If
            Exit Do
        Loop
        If DIGIT = True Then Exit Sub

        MsgBox("Codice fiscale formalmente ERRATO")
    End Sub
    ''' <summary>
    ''' Runs the same check-character computation as CFISC but returns the result instead of showing
    ''' a message. The result starts False, so the IsNt exit, an empty code, a code with no letter
    ''' that is not 11 characters long and any unknown character all return False.
    ''' </summary>
    Public Function F_CheckCFISC(ByRef Codice As String) As Boolean

        Dim Dispari(36) As String
        Dim Pari(72) As String
        Dim C16(32) As String
        Dim i As Short, p1 As Short, p3 As Short, p4 As Short, p5 As Short
        F_CheckCFISC = False
        If IsNt(Codice) = True Then Exit Function
        Dispari(1) = "A"
        Dispari(2) = "B"
        Dispari(3) = "C"
        Dispari(4) = "D"
        Dispari(5) = "E"
        Dispari(6) = "F"
        Dispari(7) = "G"
        Dispari(8) = "H"
        Dispari(9) = "I"
        Dispari(10) = "J"
        Dispari(11) = "K"
        Dispari(12) = "L"
        Dispari(13) = "M"
        Dispari(14) = "N"
        Dispari(15) = "O"
        Dispari(16) = "P"
        Dispari(17) = "Q"
        Dispari(18) = "R"
        Dispari(19) = "S"
        Dispari(20) = "T"
        Dispari(21) = "U"
        Dispari(22) = "V"
        Dispari(23) = "W"
        Dispari(24) = "X"
        Dispari(25) = "Y"
        Dispari(26) = "Z"
        Dispari(27) = "0"
        Dispari(28) = "1"
        Dispari(29) = "2"
        Dispari(30) = "3"
        Dispari(31) = "4"
        Dispari(32) = "5"
        Dispari(33) = "6"
        Dispari(34) = "7"
        Dispari(35) = "8"
        Dispari(36) = "9"

        Pari(1) = "01"
        Pari(2) = "00"
        Pari(3) = "05"
        Pari(4) = "07"
        Pari(5) = "09"
        Pari(6) = "13"
        Pari(7) = "15"
        Pari(8) = "17"
        Pari(9) = "19"
        Pari(10) = "21"

        Pari(11) = "02"
        Pari(12) = "04"
        Pari(13) = "18"
        Pari(14) = "20"

        Pari(15) = "11"
        Pari(16) = "03"
        Pari(17) = "06"
        Pari(18) = "08"
        Pari(19) = "12"
        Pari(20) = "14"
        Pari(21) = "16"
        Pari(22) = "10"
        Pari(23) = "22"
        Pari(24) = "25"
        Pari(25) = "24"
        Pari(26) = "23"

        Pari(27) = "01"
        Pari(28) = "00"
        Pari(29) = "05"
        Pari(30) = "07"
        Pari(31) = "09"
        Pari(32) = "13"
        Pari(33) = "15"
        Pari(34) = "17"
        Pari(35) = "19"
        Pari(36) = "21"
        If Codice = "" Then Exit Function
        ' As in CFISC, positions past the end of the code stay empty and later fail the lookup.
        For i = 1 To 16
            C16(i) = Mid(Codice, i, 1)
        Next
        p1 = 0
        ' With no letter in positions 1-16, an 11-character code gets the partita IVA result and
        ' any other length returns False.
        Do
            p1 = (p1 + 1)
            If (C16(p1) >= "A") And (C16(p1) <= "Z") Then
            ElseIf p1 < 16 Then
                Continue Do
            ElseIf Len(Codice) = 11 Then
                F_CheckCFISC = F_CheckPIva(Codice)
                Exit Function
            Else
                GoTo 1680
            End If
            Exit Do
        Loop
        p3 = 0
        p1 = 0
1700:   p1 = p1 + 2
        i = 0
        Do
            i = i + 1
            If C16(p1) = Dispari(i) Then Exit Do
            If i < 36 Then
            Else
                F_CheckCFISC = False
                Exit Function
            End If
        Loop
        If i > 26 Then
            i = i - 26
        End If
        i = i - 1
        p3 = p3 + i
        If p1 < 14 Then GoTo 1700
        p1 = -1
1750:   p1 = p1 + 2
        i = 0
        Do
            i = i + 1
            If C16(p1) = Dispari(i) Then Exit Do
            If i < 36 Then
            Else
                F_CheckCFISC = False
                Exit Function
            End If
        Loop
        p3 = p3 + Pari(i)
        If p1 < 15 Then GoTo 1750
        ' The sum modulo 26, plus 1, indexes the expected check character in A-Z.
        p4 = p3 \ 26
        p4 = p4 * 26
        p5 = p3 - p4
        p5 = p5 + 1
        F_CheckCFISC = True
        If Not (C16(16) = Dispari(p5)) Then F_CheckCFISC = False
1680:
        If F_CheckCFISC = True Then
        Else
        End If
1690: End Function

    ' Returns True only when the first 11 characters are all digits and the 11th equals the check
    ' digit computed from the first ten; otherwise returns False with no message. Shorter codes
    ' are zero-padded through the ByRef parameter.
    Public Function F_CheckPIva(ByRef Codice As String) As Boolean
        Dim d(10) As String
        Dim c() As String
        Dim p(72) As String
        Dim i As Short, p1 As Short, p2 As Integer, p3 As Short, p4 As Short, Cifra As Short
        F_CheckPIva = False
        If IsNt(Codice) = True Then Exit Function
        Stringa = "00000000000"
        If Len(Codice) < 11 Then
            Codice = Mid(Stringa, 1, 11 - Len(Codice)) & Codice
        End If

        d(1) = "0"
        d(2) = "1"
        d(3) = "2"
        d(4) = "3"
        d(5) = "4"
        d(6) = "5"
        d(7) = "6"
        d(8) = "7"
        d(9) = "8"
        d(10) = "9"

        'Controlla il valore della partita iva che deve essere puramente numerico
        ReDim c(11)
        On Error Resume Next
        For i = 1 To 11
            c(i) = Mid(Codice, i, 1)
        Next
        p1 = 0
        Do
            p1 = (p1 + 1)
            If Not (c(p1) >= "0" AndAlso c(p1) <= "9") Then
                FlagPIva = False
            Else
                If p1 < 11 Then
                    Continue Do
                Else
                    p3 = 0
                    p1 = 0
                    Do
                        p1 = p1 + 2
                        i = 0
                        ' The digit string is converted implicitly to a number before doubling.
                        i = c(p1)
                        p4 = i * 2
                        If p4 < 10 Then
                            p3 = p3 + p4
                        Else
                            p2 = 0
                            p2 = Left(p4, 1)
                            p3 = p3 + p2
                            p2 = Right(p4, 1)
                            p3 = p3 + p2
                        End If
                    Loop Until p1 >= 10
                    p1 = -1
                    Do
                        p1 = p1 + 2
                        p3 = p3 + c(p1)
                    Loop Until p1 >= 9
                    ' Check digit is (10 - last digit of the sum) Mod 10, e.g. a sum of 43 gives
                    ' 7.
                    If Not IsNt(Right(p3, 1)) Then
                        Cifra = (10 - Right(p3, 1)) Mod 10
                    Else
                        Cifra = 0
                    End If
                    F_CheckPIva = True
                    If Not c(11) = Cifra Then
                        F_CheckPIva = False
                    End If
                End If
            End If
            Exit Do
        Loop
        If F_CheckPIva = True Then Exit Function

    End Function
End Module
