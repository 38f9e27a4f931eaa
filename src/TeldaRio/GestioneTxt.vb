' Handles small text files under C:\coge\FilesETS and finds the folder that holds the master
' database's data file. All text writes go through the StreamWriter kept in
' ApriSql.objStreamWriter. ScritturaTesto writes one line in a single call, while ApriTesto,
' AggiungiTesto and ChiudiTesto must be called in that order to build a file line by line.
Imports ADODB
Imports System.IO

Module GestioneTxt
    ''' <summary>
    ''' Takes the physical_name of the first .mdf row from master's database_files and cuts it after
    ''' its last backslash; it returns "C:\" when no row is found.
    ''' </summary>
    Function F_IndirizzoMdfMaster() As String
        Dim Directory As String
        Dim indice As Integer
        Dim cnDb As ADODB.Connection
        Dim rs As Recordset

        Directory = "C:\"
        cnDb = New ADODB.Connection
        cnDb.Open(ApriSql.ConnServer)
        rs = New Recordset
        With rs
            sql = "SELECT *   FROM [master].[sys].[database_files] where physical_name like '%.mdf'"
            .Open(sql, cnDb, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                Directory = .Fields("physical_name").Value
            End If
            .Close()
        End With
        cnDb.Close()
        If IsNt(InStr(1, Directory, "\")) = False Then

            indice = InStr(1, Directory, "\")
            Do
                indice = InStr(indice + 1, Directory, "\")
            Loop While IsNt(InStr(indice + 1, Directory, "\")) = False
        End If
        If IsNt(indice) = False Then
            Directory = Left(Directory, indice)
        End If
        Return Directory
    End Function
    Public Sub ScriviIndirizzi(ByRef Riga As String, Optional ByRef NomeServerLocale As String = "")
        Dim percorso As String
        percorso = "C:\coge\FilesETS\DirectorySede.txt"
        ScritturaTesto(percorso, Riga)

        percorso = "C:\coge\FilesETS\DirectoryBackup.txt"
        ' Riga should have no trailing backslash: "D:\Dati" gives "D:\Dati\Backup".
        ApriSql.Stringa = Riga & "\Backup"
        ScritturaTesto(percorso, ApriSql.Stringa)

        If IsNt(NomeServerLocale) = True Then
            NomeServerLocale = ApriSql.NomePc & "\SQLEXPRESS"
        End If
    End Sub

    Public Sub ScritturaTesto(ByRef Percorso As String, ByRef Riga As String)
        ' se lo trova lo elimina
        On Error Resume Next
        ' Any existing file is deleted first, so the file ends up holding only Riga. Errors are
        ' passed over, so the caller gets no sign of a failed write.
        If Dir$(Percorso) <> "" Then
            Kill(Percorso)
        End If
        ApriSql.objStreamWriter = New StreamWriter(Percorso)
        ' Write a line of text.
        ApriSql.objStreamWriter.WriteLine(Riga)
        ' Close the file.
        ApriSql.objStreamWriter.Close()
    End Sub

    Public Function LetturaTesto(ByRef Percorso As String) As String
        ApriSql.objStreamReader = New StreamReader(Percorso)
        ' Read a line of text.
        LetturaTesto = ApriSql.objStreamReader.ReadLine()
        ' Close the file.
        ApriSql.objStreamReader.Close()
    End Function
    Public Sub AggiungiTesto(ByRef Riga As String)
        ' Write a line of text.
        On Error Resume Next
        ' If this is called before ApriTesto, the write fails silently and the line is lost.
        ApriSql.objStreamWriter.WriteLine(Riga)
    End Sub
    Public Sub ApriTesto(ByRef Percorso As String)
        ' se lo trova lo elimina
        On Error Resume Next
        If Dir$(Percorso) <> "" Then
            Kill(Percorso)
        End If
        ApriSql.objStreamWriter = New StreamWriter(Percorso)
    End Sub

    Public Sub ChiudiTesto(ByRef Percorso As String)
        On Error Resume Next
        If Dir$(Percorso) <> "" Then
            Kill(Percorso)
        End If
        ApriSql.objStreamWriter.Close()
    End Sub

End Module
