' Looks up single values by id or code through the shared connection cn: area codes and
' descriptions from Areeprogetti, commitment ids and descriptions for client and supplier rows,
' and account classes from conti. Each function builds its SQL by concatenating the argument,
' opens a local ADODB Recordset on cn, reads the first row if there is one and closes it. A
' function returns its default (empty string, 0, False or "FileExcel") when the argument is
' rejected or no row matches. cn has to be open before any call, and F_CodMacroArea runs two
' queries in sequence.
Imports ADODB
Module ModuliDortevan
	''' <summary>
	''' Written only by F_AreaSettore with the zero-padded code; being module-level, it keeps the
	''' last value after the call returns.
	''' </summary>
	Dim Stri As String
	Public Function F_MacroArea(ByRef C_settore As Double) As String
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************
		' ISTRUZIONE 	: INDIVIDUA il codice dell'area dell'oggetto
		' PARAMETRI 	: [in]  C_settore : variabile passata per indirizzo
		' DECORRENZA    : 10/10/01
		' SCADENZA		: da definire
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************        
		F_MacroArea = ""
		' When IsNt reports True for the id, the function returns the empty string without
		' touching the database.
		If IsNt(C_settore) = True Then Exit Function
		Dim rec As New Recordset
		Dim Sqllocal As String
		With rec
			' The id goes straight into the text, so C_settore = 12 gives "select * from
			' Areeprogetti where IdNum = 12".
			Sqllocal = "select * from Areeprogetti where IdNum = " & C_settore
			' Only the first row is read, so duplicate IdNum
			' values yield whichever row comes back first.
			.Open(Sqllocal, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
			If .EOF = False Then
				' Returns the Codice column; with no matching row the result stays the empty
				' string set above.
				F_MacroArea = !Codice
			End If
			' Each call opens and closes its own Recordset, so no cursor or pessimistic lock
			' survives the call.
			.Close()
		End With
	End Function
	Public Function F_DesMacroArea(ByRef C_settore As Double) As String
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************
		' ISTRUZIONE 	: INDIVIDUA codice e descrizione dell'area dell'oggetto
		' PARAMETRI 	: [in]  C_settore : variabile passata per indirizzo
		' DECORRENZA    : 10/10/07
		' SCADENZA		: da definire
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************        
		F_DesMacroArea = ""
		If IsNt(C_settore) = True Then Exit Function
		Dim rec As New Recordset
		Dim Sqllocal As String
		With rec
			Sqllocal = "select * from Areeprogetti where IdNum = " & C_settore
			.Open(Sqllocal, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
			If .EOF = False Then
				' Joins code and description with a single space, e.g. code "0102" and description
				' "Sviluppo" give "0102 Sviluppo".
				F_DesMacroArea = !Codice & " " & !descrizione
			End If
			.Close()
		End With
	End Function
	Public Function F_CodMacroArea(ByRef C_settore As Double) As Double
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************
		' ISTRUZIONE 	: INDIVIDUA l'identificativo della macroarea dell'oggetto
		' PARAMETRI 	: [in]  C_settore : variabile passata per indirizzo
		' DECORRENZA    : 10/10/07
		' SCADENZA		: da definire
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************        
		F_CodMacroArea = 0
		If IsNt(C_settore) = True Then Exit Function
		Dim rec As New Recordset, rec1 As New Recordset
		Dim Sqllocal As String
		With rec
			Sqllocal = "select * from Areeprogetti where IdNum = " & C_settore
			.Open(Sqllocal, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
			If .EOF = False Then
				' The first two characters of the found Codice select a second area whose Codice
				' is exactly those two characters, e.g. Codice "0305" looks up codice '03'; the
				' cursor type 1 is the numeric value of adOpenKeyset.
				rec1.Open("select * from areeprogetti where codice = '" & Left(!Codice, 2) & "'", cn, 1, LockTypeEnum.adLockPessimistic)
				If rec1.EOF = False Then
					' The result is the IdNum of that two-character area, not of the area passed
					' in; it stays 0 if either lookup finds nothing.
					F_CodMacroArea = rec1!IdNum
				End If
				' rec1 is closed inside the If because it is opened only there; closing a
				' Recordset that was never opened raises an ADODB error.
				rec1.Close()
			End If
			.Close()
		End With
	End Function
	Public Function F_ImpegnoClienti(ByRef C_Riga As Double) As Double
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************
		' ISTRUZIONE 	: INDIVIDUA l'impegno della riga cliente
		' PARAMETRI 	: [in]  C_Riga : variabile passata per indirizzo
		' DECORRENZA    : 10/10/01
		' SCADENZA		: da definire
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************        
		F_ImpegnoClienti = 0
		If IsNt(C_Riga) = True Then Exit Function
		Dim rec As New Recordset
		Dim Sqllocal As String
		With rec
			' Reads the client commitment table by row id; 0 means the id was rejected or no row
			' exists.
			Sqllocal = "select * from ClientiImpegniProgetti where IdNum = " & C_Riga
			.Open(Sqllocal, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
			If .EOF = False Then
				F_ImpegnoClienti = !IdImpegno
			End If
			.Close()
		End With
	End Function
	Public Function F_ImpegnoFornitori(ByRef C_Riga As Double) As Double
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************
		' ISTRUZIONE 	: INDIVIDUA l'impegno della riga fornitore
		' PARAMETRI 	: [in]  C_Riga : variabile passata per indirizzo
		' DECORRENZA    : 10/10/01
		' SCADENZA		: da definire
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************        
		F_ImpegnoFornitori = 0
		If IsNt(C_Riga) = True Then Exit Function
		Dim rec As New Recordset
		Dim Sqllocal As String
		With rec
			' Same lookup as F_ImpegnoClienti but over the supplier table
			' FornitoriImpegniProgetti.
			Sqllocal = "select * from FornitoriImpegniProgetti where IdNum = " & C_Riga
			.Open(Sqllocal, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
			If .EOF = False Then
				F_ImpegnoFornitori = !IdImpegno
			End If
			.Close()
		End With
	End Function
	Public Function F_ImpegnoDesClienti(ByRef C_Riga As Double) As String
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************
		' ISTRUZIONE 	: INDIVIDUA la descrizione dell'impegno della riga cliente
		' PARAMETRI 	: [in]  C_Riga : variabile passata per indirizzo
		' DECORRENZA    : 10/10/01
		' SCADENZA		: da definire
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************        
		F_ImpegnoDesClienti = ""
		If IsNt(C_Riga) = True Then Exit Function
		Dim rec As New Recordset
		Dim Sqllocal As String
		With rec
			Sqllocal = "select * from ClientiImpegniProgetti where IdNum = " & C_Riga
			.Open(Sqllocal, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
			If .EOF = False Then
				' Returns the row's descrizione instead of its IdImpegno.
				F_ImpegnoDesClienti = !descrizione
			End If
			.Close()
		End With
	End Function
	Public Function F_ImpegnoDesFornitori(ByRef C_Riga As Double) As String
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************
		' ISTRUZIONE 	: INDIVIDUA la descrizione dell'impegno della riga fornitore
		' PARAMETRI 	: [in]  C_Riga : variabile passata per indirizzo
		' DECORRENZA    : 10/10/01
		' SCADENZA		: da definire
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************        
		F_ImpegnoDesFornitori = ""
		If IsNt(C_Riga) = True Then Exit Function
		Dim rec As New Recordset
		Dim Sqllocal As String
		With rec
			Sqllocal = "select * from FornitoriImpegniProgetti where IdNum = " & C_Riga
			.Open(Sqllocal, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
			If .EOF = False Then
				' Supplier counterpart of F_ImpegnoDesClienti.
				F_ImpegnoDesFornitori = !descrizione
			End If
			.Close()
		End With
	End Function
	Public Function F_AreaSettore(ByRef C_finanziatore As Double) As String
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************
		' ISTRUZIONE :  individua la descrizione dell'area progetto dal suo codice
		' PARAMETRI  : C_finanziatore: codice dell'area
		' DECORRENZA : 15/05/2006
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************
		F_AreaSettore = "FileExcel"
		' "FileExcel" is returned both for a rejected id and for a code with no row, so a caller
		' sees the same text in both cases.
		If IsNt(C_finanziatore) = True Then Exit Function
		Dim rec As New Recordset
		Dim Sqllocal As String
		With rec
			' Pads to seven digits and compares as text, e.g. 305 becomes "0000305"; the "0"
			' placeholders round a fractional value, so 305.6 becomes "0000306".
			Stri = Format(C_finanziatore, "0000000")
			Sqllocal = "select * from AreeProgetti where Codice = '" & Stri & "'"
			.Open(Sqllocal, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
			If .EOF = False Then
				F_AreaSettore = !descrizione
			End If
			.Close()
		End With
	End Function
	Public Function F_Patrimoniale(ByRef C_Conto As Double) As Boolean
		F_Patrimoniale = False
		If IsNt(C_Conto) = True Then Exit Function
		Dim rec As New Recordset, Sqllocal As String
		With rec
			Sqllocal = "select * from conti where idconto = " & C_Conto
			.Open(Sqllocal, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
			If .EOF = False Then
				' An account counts as patrimoniale when IdMacro is 2 or 3; any other value, or no
				' row, leaves False.
				If !IdMacro = 2 Or !IdMacro = 3 Then F_Patrimoniale = True
			End If
			.Close()
		End With
	End Function
	Public Function F_Proventi(ByRef C_Conto As Double) As Boolean
		F_Proventi = False

		Dim rec As New Recordset

		' TblInput is also assigned by F_Oneri, so after a call it holds the query of whichever of
		' the two ran last.
		TblInput = "Select * from conti where idconto = " & C_Conto

		' From here all errors are ignored, so a failed open or a failed read leaves the default
		' False rather than raising.
		On Error Resume Next
		rec.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

		If rec.EOF = False Then
			' Only IdMacro 1 gives True; this function has no IsNt check, so any id is sent to the
			' query.
			Select Case rec!IdMacro

				Case 1

					F_Proventi = True

			End Select
			rec.Close()
			' Closing and leaving inside the branch means the Close below runs only when no row
			' was found, so the Recordset is closed once.
			Exit Function
		End If
		rec.Close()
	End Function
	Public Function F_Oneri(ByRef idconto As Double) As Boolean
		F_Oneri = False

		Dim rec As New Recordset

		TblInput = "Select * from conti where idconto = " & idconto

		On Error Resume Next
		rec.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

		If rec.EOF = False Then
			' Only IdMacro 4 gives True; together with F_Proventi (1) and F_Patrimoniale (2, 3)
			' the functions split conti by IdMacro.
			Select Case rec!IdMacro

				Case 4

					F_Oneri = True

			End Select
			rec.Close()
			Exit Function
		End If
		rec.Close()
	End Function
	Public Function F_AreaProgetti(ByRef C_finanziatore As Double) As String
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************
		' ISTRUZIONE :  individua il codice dell'area progetto dal suo identificativo
		' PARAMETRI  : C_finanziatore: identificativo dell'area
		' DECORRENZA : 15/05/2006
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************
		F_AreaProgetti = "FileExcel"
		If IsNt(C_finanziatore) = True Then Exit Function
		Dim rec As New Recordset

		Dim Sqllocal As String
		With rec
			' Looks up by IdNum and returns Codice, the reverse of F_AreaSettore, which looks up
			' by Codice and returns descrizione.
			Sqllocal = "select * from AreeProgetti where IdNum = " & C_finanziatore
			.Open(Sqllocal, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
			If .EOF = False Then
				F_AreaProgetti = !Codice
			End If
			.Close()

		End With
	End Function
End Module
