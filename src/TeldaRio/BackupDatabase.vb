''' <summary>
''' Runs SQL Server BACKUP DATABASE statements over the shared connection cn and writes full backups
''' to .bak files in fixed folders on drive C. BackupDBLoco backs up a named database to a chosen
''' file stem and shows any error in a message box. BackupDb backs up the current database into the
''' folder returned by F_IndirizzoBackup and lets errors reach its caller.
''' </summary>
Module BackupDatabase

    Public Sub BackupDBLoco(ByRef Nome_DBOr As String, ByRef NomeDbDest As String)
        On Error GoTo Errore


        Dim FolderDest, Cartelladate, NomeDbDestinazione, Nome_cartella As String
        Dim NomeLocale, NomeInternet As String
        Dim NomeBackup As String
        FolderDest = ""
        Cartelladate = ""
        NomeLocale = ApriSql.NomePc


        NomeBackup = NomeDbDest & ".bak"

        ' The database stem becomes the file name, e.g. NomeDbDest Ledger gives
        ' C:\coge\CogeDati\Ledger.bak.
        NomeBackup = "C:\coge\CogeDati\" & NomeDbDest & ".bak"

        ' Doubling ] and ' keeps names that contain them inside the bracketed identifier and the
        ' string literals; INIT overwrites any earlier backup sets in the same file.
        sql = "BACKUP DATABASE [" & Replace(Nome_DBOr, "]", "]]") & "] "
        sql = sql & vbCrLf & " TO  DISK = N'" & Replace(NomeBackup, "'", "''") & "' "
        sql = sql & vbCrLf & " WITH NOFORMAT, INIT,  NAME = N'" & Replace(NomeDbDest, "'", "''") & "-Completo Database Backup', SKIP, NOREWIND, NOUNLOAD"
        cn.Execute(sql)
        Exit Sub


Errore:
        MsgBox(Err.Description, MsgBoxStyle.Critical, "Errore")
    End Sub
    Public Function BackupDb() As Boolean

        Dim IndirizzoBackup As String
        Dim NomeBackup As String


        IndirizzoBackup = F_IndirizzoBackup()

        ' For a current database named Ledger this gives C:\Coge\Backup\BckLedger.bak.
        NomeBackup = IndirizzoBackup & "\" & "Bck" & ApriSql.Nome_Db & ".bak"

        BackupDb = False

        sql = "BACKUP DATABASE [" & Replace(ApriSql.Nome_Db, "]", "]]") & "] "
        sql = sql & vbCrLf & " TO  DISK = N'" & Replace(NomeBackup, "'", "''") & "' "
        sql = sql & vbCrLf & " WITH NOFORMAT, INIT,  NAME = N'" & Replace(ApriSql.Nome_Db, "'", "''") & "-Completo Database Backup', SKIP, NOREWIND, NOUNLOAD,  STATS = 10"

        cn.Execute(sql)

        BackupDb = True


    End Function
    Public Function F_IndirizzoBackup() As String
        Dim Indirizzo As String
        Indirizzo = "C:\Coge\Backup"

        F_IndirizzoBackup = Indirizzo
    End Function

    Private Sub objBackup_Complete(ByVal message As String)
        Dim pos As Integer
        ' show the message
        pos = InStrRev(message, "]")
        MsgBox(Mid(message, pos + 1), MsgBoxStyle.Information, "Backup")
    End Sub
End Module
