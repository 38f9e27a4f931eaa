''' <summary>
''' Reads single columns from one Progetti row chosen by id and returns them as strings. Each
''' function puts its query in the shared TblInput, opens it on the shared connection cn, copies one
''' column if a row exists, and then closes the recordset. An empty string is returned when IsNt is
''' true for the id or no row matches.
''' </summary>
Module NomeTabellaBdg
Dim C_ProgettoPrincipale As Integer
Function F_TitoloProgetto(ByRef C_Progetto As Double) As String
    Dim Dbp As New ADODB.Recordset
    F_TitoloProgetto = ""
    ' The early exit comes before Open, so no recordset is left open on this path.
    If IsNt(C_Progetto) Then Exit Function
    TblInput = "Select * from Progetti where id = " & C_Progetto
    With Dbp
        .Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not .EOF Then
            ' Assigning the column to the String result converts it implicitly.
            F_TitoloProgetto = !titolobreve
        End If
        .Close()
    End With
End Function
Function F_DataInizio(ByRef C_Progetto As Double) As String
    Dim Dbp As New ADODB.Recordset
    F_DataInizio = ""
    If IsNt(C_Progetto) Then Exit Function
    TblInput = "Select * from Progetti where id = " & C_Progetto
    With Dbp
        .Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not .EOF Then
            F_DataInizio = !IdDateStart
        End If
        .Close()
    End With
End Function
Function F_DataFine(ByRef C_Progetto As Double) As String
    Dim Dbp As New ADODB.Recordset
    F_DataFine = ""
    If IsNt(C_Progetto) Then Exit Function
    TblInput = "Select * from Progetti where id = " & C_Progetto
    With Dbp
        .Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not .EOF Then
            F_DataFine = !IdDateEnd
        End If
        .Close()
    End With
End Function
Function F_DataProroga(ByRef C_Progetto As Double) As String
    Dim Dbp As New ADODB.Recordset
    F_DataProroga = ""
    If IsNt(C_Progetto) Then Exit Function
    TblInput = "Select * from Progetti where id = " & C_Progetto
    With Dbp
        .Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not .EOF Then
            ' A DBNull extension date is skipped, so the result stays empty instead of converting
            ' a null.
            If Not IsDBNull(.Fields("IdDateProroga").Value) Then
                F_DataProroga = !IdDateProroga
            End If
        End If
        .Close()
    End With
End Function
End Module
