''' <summary>
''' Finds the folder holding the SQL Server master data file, and writes and reads small text files.
''' F_IndirizzoMdfMaster queries master for its .mdf file and cuts the path back to its last
''' backslash. ScriviIndirizzi stores a directory and its Backup subfolder in two fixed files
''' through ScritturaTesto. ApriTesto, AggiungiTesto and ChiudiTesto share the module-level
''' objStreamWriter and must be called in that order.
''' </summary>
Module GestioneTxt
    Public Function F_IndirizzoMdfMaster() As String
        Dim lS As String
        Dim indice As Integer

        Dim CDb As ADODB.Connection
        Dim TbDefinizione As ADODB.Recordset

        ' Fallback result when no .mdf row comes back.
        lS = "C:\"
        'Connessione al db master, per recupare l'indirizzo del MDF di master
        CDb = New ADODB.Connection
        CDb.Open(ApriSql.ConnServer)

        TbDefinizione = New ADODB.Recordset
        sql = "SELECT " & "*" & "  " & " FROM [master].[sys].[database_files]" & " where physical_name like '%.mdf'"
        TbDefinizione.Open(sql, CDb, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not TbDefinizione.EOF Then
            lS = CStr(TbDefinizione.Fields("physical_name").Value)
        End If
        TbDefinizione.Close()
        TbDefinizione = Nothing
        CDb.Close()
        'Ottengo un indirizzo del tipo C:/Program FIles/...../master.mdf
        If Not IsNothing.IsNt(InStr(1, lS, "\")) Then
            indice = InStr(1, lS, "\")
            ' Moves indice through each later backslash, so that Left can keep the path up to and
            ' including the final separator.
            Do
                indice = InStr(indice + 1, lS, "\")
            Loop While Not IsNothing.IsNt(InStr(indice + 1, lS, "\"))
        End If

        If Not IsNothing.IsNt(indice) Then
            lS = Left(lS, indice)
        End If
        Return lS
    End Function

    Public Sub ScriviIndirizzi(ByRef Riga As String, Optional ByRef NomeServerLocale As String = "")
        'Risorse
        Dim NomeFile As String
        NomeFile = "C:\coge\FilesETS\DirectorySede.txt"
        ScritturaTesto(NomeFile, Riga)
        'Backup
        NomeFile = "C:\coge\FilesETS\DirectoryBackup.txt"
        ' Stringa is module-level, so this value outlives the call.
        Stringa = Riga & "\Backup"
        ScritturaTesto(NomeFile, Stringa)

        If IsNothing.IsNt(NomeServerLocale) Then
            NomeServerLocale = NomePc & "\SQLEXPRESS"
        End If
    End Sub

    Public Sub ScritturaTesto(ByRef Percorso As String, ByRef Riga As String)
        ' Any failure while deleting or writing is skipped silently, and no error reaches the
        ' caller.
        On Error Resume Next

        ' Removes the old file first, so it ends up holding only Riga.
        If Dir(Percorso) <> "" Then
            Kill(Percorso)
        End If

        objStreamWriter = New System.IO.StreamWriter(Percorso)
        objStreamWriter.WriteLine(Riga)
        objStreamWriter.Close()

        'Elimino la Variabile
        objStreamWriter = Nothing
    End Sub

    Public Function LetturaTesto(ByRef Percorso As String) As String
        LetturaTesto = ""
        ' Returns only the first line, and has no error handler, so a missing file raises.
        objStreamReader = New System.IO.StreamReader(Percorso)
        LetturaTesto = objStreamReader.ReadLine
        objStreamReader.Close()
    End Function


    Public Sub AggiungiTesto(ByRef Riga As String)
        On Error Resume Next
        ' Needs ApriTesto first, because objStreamWriter is only set there.
        objStreamWriter.WriteLine(Riga)
    End Sub

    Public Sub ApriTesto(ByRef Percorso As String)
        On Error Resume Next

        If Dir(Percorso) <> "" Then
            Kill(Percorso)
        End If

        ' Leaves the writer open for later AggiungiTesto calls.
        objStreamWriter = New System.IO.StreamWriter(Percorso)
    End Sub

    Public Sub ChiudiTesto(ByRef Percorso As String)
        'Percorso: Percorso e nome del file di testo.
        On Error Resume Next

        If Dir(Percorso) <> "" Then
            Kill(Percorso)
        End If

        objStreamWriter.Close()
    End Sub
End Module
