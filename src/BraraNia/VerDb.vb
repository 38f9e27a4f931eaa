' Inspects and prepares SQL Server databases through ADO over the ODBC "SQL Server" driver. Each
' routine builds its connection string from Nome_Server, Nome_UID and Nome_PWD, adding user and
' password only when IsNothing.IsNt reports False. Most routines share the module-level Cn_Db and
' RcdSql, so each closes them before another reopens them. IndirizzoDbSql supplies the server's
' data folder, the Verifica routines look databases up in master.dbo.sysdatabases, and
' CreaDbToAttach and AlterDbToAttach delete old files and create an empty database.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Module VerDb
    Dim RcdSql As New ADODB.Recordset
    Dim Cn_Db As New ADODB.Connection

    Public Function IndirizzoDbSql() As String
        ' These locals shadow the module-level Cn_Db and RcdSql, so a call from CreaDbToAttach or
        ' AlterDbToAttach leaves their open connection untouched.
        Dim Cn_Db As New ADODB.Connection
        Dim RcdSql As New ADODB.Recordset
        Dim IndirizzoDb As String = ""
        Dim K1 As Integer
        Dim sl As Integer
        Leggi_IndirizzoMdf()
        ' When Nome_IndirizzoMdf is set, its folder is returned and the server is not queried.
        If IsNothing.IsNt(Nome_IndirizzoMdf) = False Then

            Stringa = Nome_IndirizzoMdf
            ' sl ends at the last backslash: "D:\SQL\Data\master.mdf" gives sl = 12 and
            ' "D:\SQL\Data\". With no backslash sl stays 0 and the result is empty.
            For K1 = 1 To Len(Stringa)
                If Mid(Stringa, K1, 1) = "\" Then
                    sl = K1
                End If
            Next K1
            Return Mid(Stringa, 1, sl)
        End If
        ' Errors jump to OpenNext_Error, whose Resume Next continues with the following statement,
        ' so a failed open or query normally ends in the empty-Stringa branch.
        On Error GoTo OpenNext_Error
        Stringa = "Driver=SQL Server;Server=" & Nome_Server & ";UID="
        If IsNothing.IsNt(Nome_UID) = False Then Stringa = Stringa & Nome_UID
        Stringa = Stringa & ";PWD="
        If IsNothing.IsNt(Nome_PWD) = False Then Stringa = Stringa & Nome_PWD
        Stringa = Stringa & ";"
        Cn_Db.Open(Stringa)
        Stringa = ""
        ' Rows come by ascending dbid, so the first Filename is master's (dbid 1), and its folder
        ' is taken as the data folder.
        RcdSql.Open("SELECT * FROM master.dbo.sysdatabases order by dbid asc", Cn_Db, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
        If RcdSql.EOF = False Then
            Stringa = RcdSql.Fields("Filename").Value
        End If
        RcdSql.Close()
        Cn_Db.Close()
        If Len(Stringa) < 1 Then
            MsgBox("Errore sql")
            IndirizzoDb = ""
        Else
            For K1 = 1 To Len(Stringa)
                If Mid(Stringa, K1, 1) = "\" Then
                    sl = K1
                End If
            Next K1
            IndirizzoDb = Mid(Stringa, 1, sl)
        End If
        Return IndirizzoDb
OpenNext_Error:
        Resume Next
        Return IndirizzoDb
    End Function
    ''' <summary>
    ''' True when a database named nome exists. Any error sets Errore and Resume Next carries on, so
    ''' the Close calls are still attempted and the result is forced to False.
    ''' </summary>
    Function VerificaAttachDB(ByRef nome As String, ByRef Indirizzo As String, ByRef NomeFile As String) As Boolean
        Dim Errore As Boolean = False
        On Error GoTo NoControllo
        Stringa = "Driver=SQL Server;Server=" & Nome_Server & ";UID="
        If IsNothing.IsNt(Nome_UID) = False Then Stringa = Stringa & Nome_UID
        Stringa = Stringa & ";PWD="
        If IsNothing.IsNt(Nome_PWD) = False Then Stringa = Stringa & Nome_PWD
        Stringa = Stringa & ";"
        Cn_Db.Open(Stringa)
        ' TestoSql doubles single quotes so the name stays inside the N'...' literal.
        sql = "SELECT * FROM master.dbo.sysdatabases WHERE name = N'" & TestoSql(nome) & "' "
        RcdSql.Open(sql, Cn_Db, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If RcdSql.EOF = False Then
            VerificaAttachDB = True
        Else
            VerificaAttachDB = False
        End If
        RcdSql.Close()
        Cn_Db.Close()
        If Errore Then VerificaAttachDB = False
        Exit Function
NoControllo:
        Errore = True
        Resume Next
    End Function
    ''' <summary>
    ''' True when a database file in sysdatabases equals Indirizzo. A failed Open raises to the
    ''' caller; Try/Finally closes an opened connection even if the query throws.
    ''' </summary>
    Function VerificaFileDB(ByRef nome As String, ByRef Indirizzo As String, ByRef NomeFile As String) As Boolean

        Stringa = "Driver=SQL Server;Server=" & Nome_Server & ";UID="
        If IsNothing.IsNt(Nome_UID) = False Then Stringa = Stringa & Nome_UID
        Stringa = Stringa & ";PWD="
        If IsNothing.IsNt(Nome_PWD) = False Then Stringa = Stringa & Nome_PWD
        Stringa = Stringa & ";"

        Cn_Db.Open(Stringa)
        Try
        RcdSql.Open("SELECT * FROM master.dbo.sysdatabases WHERE Filename ='" & TestoSql(Indirizzo) & "' ", Cn_Db, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If RcdSql.EOF = False Then
            VerificaFileDB = True
        Else
            VerificaFileDB = False
        End If
        RcdSql.Close()
        Finally
        Cn_Db.Close()
        End Try

    End Function
    ''' <summary>
    ''' Sets ss to the file recorded for database nome, leaving it unchanged when nothing matches.
    ''' The connection string goes straight to RcdSql.Open, so ADO opens its own connection; errors
    ''' are ignored.
    ''' </summary>
    Sub CancellaLog(ByRef nome As String, ByRef ss As String)


        Stringa = "Driver=SQL Server;Server=" & Nome_Server & ";UID="
        If IsNothing.IsNt(Nome_UID) = False Then Stringa = Stringa & Nome_UID
        Stringa = Stringa & ";PWD="
        If IsNothing.IsNt(Nome_PWD) = False Then Stringa = Stringa & Nome_PWD
        Stringa = Stringa & ";"

        On Error Resume Next
        RcdSql.Open("SELECT * FROM master.dbo.sysdatabases WHERE name = N'" & TestoSql(nome) & "' ", Stringa, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If RcdSql.EOF = False Then
            ss = RcdSql.Fields("Filename").Value
        End If
        RcdSql.Close()
        Cn_Db.Close()
    End Sub
    ''' <summary>
    ''' Creates database nome with its data file at C:\temporaneo_data.mdf and log nome.ldf in the
    ''' server's data folder, then sets options. An error before the options closes the connection
    ''' and returns False.
    ''' </summary>
    Function CreaDbToAttach(ByRef nome As String) As Boolean
        CreaDbToAttach = False
        On Error GoTo ErroreApriSql
        Stringa = "Driver=SQL Server;Server=" & Nome_Server & ";UID="
        If IsNothing.IsNt(Nome_UID) = False Then Stringa = Stringa & Nome_UID
        Stringa = Stringa & ";PWD="
        If IsNothing.IsNt(Nome_PWD) = False Then Stringa = Stringa & Nome_PWD
        Stringa = Stringa & ";"

        Cn_Db.Open(Stringa)
        ' Existing files are deleted so CREATE DATABASE can write them anew.
        If Dir("C:\temporaneo_data.mdf") <> "" Then
            Kill("C:\temporaneo_data.mdf")
        End If
        ' IndirizzoDbSql also overwrites the shared Stringa, but the call completes before this
        ' assignment. Folder D:\SQL\Data\ and nome Ditta give D:\SQL\Data\Ditta.ldf.
        Stringa = IndirizzoDbSql() & nome & ".ldf"
        If Dir(Stringa) <> "" Then
            Kill(Stringa)
        End If
        sql = "CREATE DATABASE [" & NomeSql(nome) & "]  ON (NAME = N'" & TestoSql(nome) & "', FILENAME = N'C:\temporaneo_data.mdf' ,  FILEGROWTH = 10%) LOG ON (NAME = N'" & TestoSql(nome) & "_log', FILENAME = N'" & TestoSql(Stringa) & "' , FILEGROWTH = 10%)"
        Cn_Db.Execute(sql)
        ' From here failures are ignored: every sp_dboption call runs and the function still
        ' returns True.
        On Error Resume Next
        sql = "ALTER DATABASE [" & NomeSql(nome) & "]  ON (NAME = N'" & TestoSql(nome) & "_dat', FILENAME = N'C:\temporaneo_data.mdf' ,  FILEGROWTH = 10%) "
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'autoclose', N'true'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'bulkcopy', N'true'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'trunc. log', N'true'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'torn page detection', N'true'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'read only', N'false'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'dbo use', N'false'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'single', N'false'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'autoshrink', N'true'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'ANSI null default', N'false'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'recursive triggers', N'false'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'ANSI nulls', N'false'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'concat null yields null', N'false'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'cursor close on commit', N'false'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'default to local cursor', N'false'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'quoted identifier', N'false'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'ANSI warnings', N'false'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'auto create statistics', N'true'"
        Cn_Db.Execute(sql)
        sql = " sp_dboption N'" & TestoSql(nome) & "', N'auto update statistics', N'true'"
        Cn_Db.Execute(sql)
        Cn_Db.Close()
        CreaDbToAttach = True
        Exit Function
ErroreApriSql:
        If Cn_Db.State <> ADODB.ObjectStateEnum.adStateClosed Then Cn_Db.Close()
        Exit Function
    End Function
    ''' <summary>
    ''' Drops any database nome and recreates it empty, data at C:\temporaneo.mdf and a 2 MB log
    ''' nome.Ldf in the data folder. True only if the CREATE succeeds.
    ''' </summary>
    Function AlterDbToAttach(ByRef IndirizzoDb As String, ByRef nome As String) As Boolean
        Dim Lk As String
        AlterDbToAttach = False
        On Error GoTo erroreApriSql
        Stringa = "Driver=SQL Server;Server=" & Nome_Server & ";UID="
        If IsNothing.IsNt(Nome_UID) = False Then Stringa = Stringa & Nome_UID

        Stringa = Stringa & ";PWD="
        If IsNothing.IsNt(Nome_PWD) = False Then Stringa = Stringa & Nome_PWD
        Stringa = Stringa & ";"

        Cn_Db.Open(Stringa)
        If Dir("C:\temporaneo.mdf") <> "" Then
            Kill("C:\temporaneo.mdf")
        End If
        Lk = LCase(IndirizzoDb)
        Lk = IndirizzoDbSql() & nome & ".Ldf"
        If Dir(Lk) <> "" Then
            Kill(Lk)
        End If
        ' The DROP fails when no such database exists, so its error is ignored and the handler
        ' restored afterwards.
        On Error Resume Next
        sql = "drop DATABASE [" & NomeSql(nome) & "]  "
        Cn_Db.Execute(sql)
        On Error GoTo erroreApriSql
        sql = "CREATE DATABASE [" & NomeSql(nome) & "]  ON (NAME = N'" & TestoSql(nome) & "', FILENAME = N'C:\temporaneo.mdf' ,  FILEGROWTH = 10%) LOG ON (NAME = N'" & TestoSql(nome) & "_log', FILENAME = N'" & TestoSql(Lk) & "' , SIZE = 2, FILEGROWTH = 10%)"
        Cn_Db.Execute(sql)
        Cn_Db.Close()
        AlterDbToAttach = True
        Exit Function
erroreApriSql:
        AlterDbToAttach = False
        If Cn_Db.State <> ADODB.ObjectStateEnum.adStateClosed Then Cn_Db.Close()
        Exit Function
    End Function

    ''' <summary>
    ''' Escapes a value for a single-quoted SQL literal: a'b becomes a''b.
    ''' </summary>
    Private Function TestoSql(ByVal testo As String) As String
        Return Replace(testo, "'", "''")
    End Function

    ''' <summary>
    ''' Escapes a value for a bracketed SQL identifier: a]b becomes a]]b.
    ''' </summary>
    Private Function NomeSql(ByVal testo As String) As String
        Return Replace(testo, "]", "]]")
    End Function

End Module
