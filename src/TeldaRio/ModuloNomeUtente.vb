' Asks the Windows networking API WNetGetUserA for the current user's name, which it writes into a
' preallocated 255-character ANSI buffer.
Option Strict Off
Option Explicit On
Module ModuloNomeUtente
	Public Declare Function WNetGetUserA Lib "mpr" (ByVal lpName As String, ByVal lpUserName As String, ByRef lpnLenght As Integer) As Integer
	
	Public Function NomeUtente() As String
        Dim sNomeUtente As String
		
		sNomeUtente = " "
		
		i = 0
		
		Do 
			sNomeUtente = sNomeUtente & " "
			i = i + 1
		Loop While i <= 253
		
		sNomeUtente = Space(255)
		
		Dim NOMEPc As String
		NOMEPc = vbNullString
		
		Dim lPnlenght As Integer
		lPnlenght = 255
		
		Dim lEsito As Integer = WNetGetUserA(NOMEPc, sNomeUtente, lPnlenght)
		Dim lFine As Integer = InStr(sNomeUtente, Chr(0))
		' A nonzero result code, or a buffer with no null terminator, gives an empty string
		' instead of a name.
		If lEsito <> 0 Or lFine = 0 Then Return ""
		NomeUtente = Left(sNomeUtente, lFine - 1)
	End Function
End Module
