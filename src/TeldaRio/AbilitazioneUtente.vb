''' <summary>
''' Holds the current user's permission flags as module-wide state and fills them from the
''' AbilitazioneAccessi table. Abilitazioni looks up the row for the given user name and password
''' through the shared connection cn and the shared recordset rrcd1, and copies each permission
''' column into the matching public flag. Other forms then read these flags, as backup_dati does
''' with AB_Synchro, so Abilitazioni must run before any such check. Failed attempts from either
''' missing input or no matching row are counted together, and reaching four closes the About form.
''' </summary>
Module AbilitazioneUtente
    Public AB_Inserisci As Boolean
    Public AB_Cancella As Boolean
    Public AB_Iva As Boolean
    Public AB_Bilancio As Boolean
    Public AB_Personale As Boolean
    Public AB_ArchivioStoria As Boolean
    Public AB_PFinanza As Boolean
    Public AB_Synchro As Boolean
    Public AB_EmettiPagamenti As Boolean
    Public AB_Progetta As Boolean
    Public Amministratore As Boolean
    Public AB_Disabilita As Boolean
    ''' <summary>
    ''' Count of failed login attempts. It lives at module level, so it keeps growing across calls
    ''' to Abilitazioni for as long as the program runs.
    ''' </summary>
    Public NumeroVolte As Double

    ''' <summary>
    ''' On a match, overwrites Amministratore and every AB_ flag with that row's values. On any
    ''' failure it returns early, leaving the flags as they were.
    ''' </summary>
    Public Sub Abilitazioni(ByRef TxtUserName As String, ByRef TxtPassword As String)
        ' A missing user name or password counts as a failed attempt without touching the
        ' database.
        If IsNothing.IsNt(TxtUserName) Or IsNothing.IsNt(TxtPassword) Then
            NumeroVolte = NumeroVolte + 1
            MsgBox(S_NonAutorizzato)
            ' The fourth failure closes the About form, counting failures from both this path and
            ' the no-match path below.
            If NumeroVolte >= 4 Then
                MsgBox("It is no more possible to try! ")
                About.Close()
            End If
            Exit Sub
        End If
        TblInput = "Select "
        TblInput = TblInput & " IdNum,"
        TblInput = TblInput & " NomeUtente,"
        TblInput = TblInput & " Administrator,"
        TblInput = TblInput & " A_Inserisci,"
        TblInput = TblInput & " A_Cancella,"
        TblInput = TblInput & " A_Iva,"
        TblInput = TblInput & " A_Bilancio,"
        TblInput = TblInput & " A_Personale,"
        TblInput = TblInput & " A_ArchivioStoria,"
        TblInput = TblInput & " A_PFinanza,"
        TblInput = TblInput & " A_Synchro,"
        TblInput = TblInput & " A_EmettiPagamenti,"
        TblInput = TblInput & " A_Progetta,"
        TblInput = TblInput & " Disabilita"
        TblInput = TblInput & " from "
        TblInput = TblInput & " AbilitazioneAccessi"
        TblInput = TblInput & " where "
        ' Single quotes are doubled so the value stays inside the SQL literal. For example,
        ' l'utente becomes 'l''utente'.
        TblInput = TblInput & " NomeUtente = '" & Replace(TxtUserName, "'", "''") & "'"
        If Not IsNothing.IsNt(TxtPassword) Then
            TblInput = TblInput & " and "
            TblInput = TblInput & " PaswUtente = '" & Replace(TxtPassword, "'", "''") & "'"
        End If
        ' Releases whatever is still open on the shared rrcd1 before it is reopened with this
        ' query.
        Close_rrcd()
        rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' A user name and password pair with no matching row is handled the same way as missing
        ' input.
        If rrcd1.EOF Then
            Close_rrcd()
            NumeroVolte = NumeroVolte + 1
            MsgBox(S_NonAutorizzato)
            If NumeroVolte >= 4 Then
                MsgBox("It is no more possible to try! ")
                About.Close()
            End If
            Exit Sub
        End If
        ' Only the first matching row is read, and each column value is converted to Boolean as it
        ' is assigned.
        Amministratore = rrcd1.Fields("Administrator").Value
        AB_Inserisci = rrcd1.Fields("A_Inserisci").Value
        AB_Cancella = rrcd1.Fields("A_Cancella").Value
        AB_Iva = rrcd1.Fields("A_Iva").Value
        AB_Bilancio = rrcd1.Fields("A_Bilancio").Value
        AB_Personale = rrcd1.Fields("A_Personale").Value
        AB_ArchivioStoria = rrcd1.Fields("A_ArchivioStoria").Value
        AB_PFinanza = rrcd1.Fields("A_PFinanza").Value
        AB_Synchro = rrcd1.Fields("A_Synchro").Value
        AB_EmettiPagamenti = rrcd1.Fields("A_EmettiPagamenti").Value
        AB_Progetta = rrcd1.Fields("A_Progetta").Value
        AB_Disabilita = rrcd1.Fields("Disabilita").Value
        ' Closes rrcd1 again so the shared recordset is free for the next caller.
        Close_rrcd()
    End Sub
End Module
