' Gets the current Windows user name via WNetGetUserA, returning an empty string if the call fails
' or no terminator appears.
Option Strict Off
Option Explicit On
Module ModuloNomeUtente
    Declare Function WNetGetUserA Lib "mpr" (ByVal lpName As String, ByVal lpUserName As String, ByRef lpnLenght As Integer) As Integer

    Function NomeUtente() As String
        Dim Utente As String
        Dim lpUser As String
        Dim Len As Integer
        Dim lpName As String
        Utente = " "
        For i = 0 To 253
            Utente = Utente & " "
        Next
        Utente = Space(255)
        lpName = vbNullString
        Len = 255
        If WNetGetUserA(lpName, Utente, Len) <> 0 Or InStr(Utente, Chr(0)) = 0 Then Return ""
        ' The API null-terminates inside the 255-space buffer, so only the text before it is kept.
        Utente = Left(Utente, InStr(Utente, Chr(0)) - 1)
        Return Utente
    End Function
End Module
