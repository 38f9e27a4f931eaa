''' <summary>
''' Looks up SQL Server database file paths in master.dbo.sysdatabases and creates two working
''' databases on the local server. F_NomeIndirizzoMdf, IndirizzoDbSqlLocale and F_NomeFisicoDb each
''' open their own ADODB connection, read the Filename column of one sysdatabases row, and return
''' the full path, its directory or its bare file name. F_NomeIndirizzoMdf also keeps the path in
''' NomeIndirizzoMdf. CreaDBTemp drives the shared cn_temp connection through EseguiSqlCommTmp: it
''' first connects without a database to create and configure both databases, then reconnects to
''' CoGeTelviRaAzienda to add its tables. Several routines write the shared sql and Stringa
''' variables, so their earlier contents are lost.
''' </summary>
Module CreaDataBaseTemp
    
    Public NomeIndirizzoMdf As String
    Public Function F_NomeIndirizzoMdf() As String
        Dim Cn As New ADODB.Connection
        Dim Rs As New ADODB.Recordset
        Dim Ssql As String
        F_NomeIndirizzoMdf = ""
        If IsNt(Nome_Db) Then
            Exit Function
        End If

        With Rs
            Ssql = "Driver=SQL Server;Server=" & Nome_Server & ";"
            Ssql = Ssql & "UID=" & Nome_UID & ";"
            Ssql = Ssql & "Password=" & Nome_PWD & ";"
            ' The query text goes into the shared sql variable, not a local, so any caller's
            ' pending statement in sql is overwritten here.
            sql = "SELECT * FROM master.dbo.sysdatabases "
            sql = sql & vbCrLf & " where "
            ' Single quotes in the name are doubled so that the name stays one T-SQL literal, e.g.
            ' O'Neil becomes 'O''Neil'.
            sql = sql & vbCrLf & " name = '" & Replace(Nome_Db, "'", "''") & "'"
            Cn.Open(Ssql)
            .Open(sql, Cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' No matching row leaves the result as "" and NomeIndirizzoMdf unchanged from its
            ' previous value.
            If Not .EOF Then
                F_NomeIndirizzoMdf = .Fields("Filename").Value
                NomeIndirizzoMdf = F_NomeIndirizzoMdf
            End If
            .Close()
            Cn.Close()
        End With
        
    End Function
    Public Function IndirizzoDbSqlLocale() As String
        Dim Ptr, i As Double
        Dim Cn As New ADODB.Connection
        IndirizzoDbSqlLocale = ""
        Stringa = ""
        On Error GoTo L0

        Dim RsAna As New ADODB.Recordset
        Cn.Open(ConnServerLocale)
        ' Ordering by dbid descending means the row read is the database with the highest dbid,
        ' and its file is used only to find the server's data directory.
        RsAna.Open("SELECT * FROM master.dbo.sysdatabases order by dbid desc", Cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If Not RsAna.EOF Then
            Stringa = RsAna.Fields("Filename").Value
        End If
        RsAna.Close()
        ' An empty Filename, including no rows at all, shows a message and returns "" instead of a
        ' path.
        If Len(Stringa) < 1 Then
            MsgBox("Errore sql")
            IndirizzoDbSqlLocale = ""
            Cn.Close()
            Exit Function
        End If
        ' The scan keeps overwriting Ptr, so Ptr ends at the last backslash; e.g.
        ' "C:\sql\data\x.mdf" has its last "\" at 12, giving "C:\sql\data\" with the trailing
        ' backslash kept.
        For i = 1 To Len(Stringa)
            If Mid(Stringa, i, 1) = "\" Then
                Ptr = i
            End If
        Next
        IndirizzoDbSqlLocale = Mid(Stringa, 1, Ptr)

        Cn.Close()
        Exit Function
' Every error resumes at the following statement, so a failed step is skipped and the function
' still returns whatever it has built.
L0: '----------------------
        Resume Next
    End Function
    Public Function F_NomeFisicoDb(ByRef nome As String) As String
        Dim c As Double, i As Double
        On Error GoTo L0
        Dim Cn As New ADODB.Connection
        Dim Rs As New ADODB.Recordset
        F_NomeFisicoDb = ""
        Stringa = ""
        Cn.Open(ConnServer)
        ' The name is used with LIKE, so % and _ in it act as wildcards and the first row returned
        ' decides the result; single quotes are doubled as in F_NomeIndirizzoMdf.
        Rs.Open("SELECT * FROM master.dbo.sysdatabases where name like '" & Replace(nome, "'", "''") & "'", Cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If Not Rs.EOF Then
            Stringa = Rs.Fields("Filename").Value
        End If
        Rs.Close()
        If Len(Stringa) < 1 Then
            MsgBox("Errore sql")
            Cn.Close()
            Exit Function
        End If
        ' c ends at the position of the last backslash in the path, or stays 0 when there is none.
        For i = 1 To Len(Stringa)
            If Mid(Stringa, i, 1) = "\" Then
                c = i
            End If
        Next

        ' Keeps the text after the last backslash and then drops the last four characters; e.g.
        ' "C:\data\Foo.mdf" gives "Foo.mdf" and then "Foo".
        F_NomeFisicoDb = Right(Stringa, Len(Stringa) - c)
        F_NomeFisicoDb = Left(F_NomeFisicoDb, Len(F_NomeFisicoDb) - 4)
        Cn.Close()

        Exit Function
L0: '----------------------------------
        Resume Next
    End Function
    
    ''' <summary>
    ''' Creates CoGeDatiTemp and CoGeTelviRaAzienda when absent, sets their options, then creates the
    ''' link tables in CoGeTelviRaAzienda. Every error resumes at the next line, so each step is
    ''' attempted even if an earlier one failed.
    ''' </summary>
    Public Sub CreaDBTemp()
        Dim IndirizzoSQl As String
        ' Resume Next here covers only the first Open; from the next handler onward, errors go to
        ' L0.
        On Error Resume Next

        cn_temp.Open(ConnServerLocale)

        ' CREATE DATABASE resolves these paths on the machine running SQL Server, so this folder
        ' must already exist there.
        IndirizzoSQl = "C:\coge\FilesETS\sedi\"
        On Error GoTo L0
        ' The IF NOT EXISTS guard leaves an existing CoGeDatiTemp untouched, but the sp_dboption
        ' calls that follow run on every call.
        EseguiSqlCommTmp("IF not EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'CoGeDatiTemp') " & _
                            " CREATE DATABASE [CoGeDatiTemp] " & _
                            " ON (NAME = N'CoGeDatiTemp_dat', FILENAME = N'" & IndirizzoSQl & "CoGeDatiTemp.mdf' , " & _
                            " FILEGROWTH = 10%)" & _
                            " LOG ON (NAME = N'CoGeDatiTemp_log', FILENAME = N'" & IndirizzoSQl & "CoGeDatiTemp.ldf' ," & _
                            " SIZE = 2, FILEGROWTH = 10%) COLLATE Latin1_General_CI_AS")

        ' Each option is sent as its own command, so a rejected option does not stop the ones
        ' after it.
        EseguiSqlCommTmp("  sp_dboption N'CoGeDatiTemp', N'autoclose', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'bulkcopy', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'trunc. log', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'torn page detection', N'true'")

        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'read only', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'dbo use', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'single', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'autoshrink', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'ANSI null default', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'recursive triggers', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'ANSI nulls', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'concat null yields null', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'cursor close on commit', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'default to local cursor', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'quoted identifier', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'ANSI warnings', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'auto create statistics', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeDatiTemp', N'auto update statistics', N'true'")

        ' Creates the second database with the same file layout, size, growth and collation as
        ' CoGeDatiTemp, again only if no database of that name exists.
        EseguiSqlCommTmp("IF not EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'CoGeTelviRaAzienda') " & _
                            " CREATE DATABASE [CoGeTelviRaAzienda] " & _
                            " ON (NAME = N'CoGeTelviRaAzienda_dat', FILENAME = N'" & IndirizzoSQl & "CoGeTelviRaAzienda.mdf' , " & _
                            " FILEGROWTH = 10%)" & _
                            " LOG ON (NAME = N'CoGeTelviRaAzienda_log', FILENAME = N'" & IndirizzoSQl & "CoGeTelviRaAzienda.ldf' ," & _
                            " SIZE = 2, FILEGROWTH = 10%) COLLATE Latin1_General_CI_AS")

        ' Applies the same option values to CoGeTelviRaAzienda as to CoGeDatiTemp, in the same
        ' order.
        EseguiSqlCommTmp("  sp_dboption N'CoGeTelviRaAzienda', N'autoclose', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'bulkcopy', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'trunc. log', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'torn page detection', N'true'")

        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'read only', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'dbo use', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'single', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'autoshrink', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'ANSI null default', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'recursive triggers', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'ANSI nulls', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'concat null yields null', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'cursor close on commit', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'default to local cursor', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'quoted identifier', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'ANSI warnings', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'auto create statistics', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'CoGeTelviRaAzienda', N'auto update statistics', N'true'")

        cn_temp.Close()
        ' The database name is appended to ConnServerLocale, so that string must end with ";" for
        ' this to parse. Reconnecting here makes the following CREATE TABLE statements land in
        ' CoGeTelviRaAzienda.
        cn_temp.Open(ConnServerLocale & "DATABase=CoGeTelviRaAzienda")

        ' No existence check precedes this CREATE TABLE, so on a rerun the table already exists
        ' and the statement fails; a raised error goes to L0, which resumes at the next line and
        ' leaves the existing table as it is.
        sql = "CREATE TABLE [link_programma] ("
        sql = sql & vbCrLf & "  [id] [int] IDENTITY (1, 1) NOT NULL ,"
        sql = sql & vbCrLf & "  [NomeAzienda] [varchar] (255)   NULL ,"
        sql = sql & vbCrLf & "  [Stringa_connessione_sql] [nvarchar] (255)   NULL ,"
        sql = sql & vbCrLf & "  [npw_access] [nvarchar] (255)   NULL ,"

        sql = sql & vbCrLf & "  [npw_sql] [nvarchar] (255)   NULL ,"
        sql = sql & vbCrLf & "  [wzzip] [nvarchar] (255)   NULL ,"
        sql = sql & vbCrLf & "  [wzunzip] [nvarchar] (50)   NULL ,"
        sql = sql & vbCrLf & "  [Nserver] [nvarchar] (250)   NULL ,"
        sql = sql & vbCrLf & "  [dbname] [nvarchar] (50)   NULL ,"

        sql = sql & vbCrLf & "  [nRoot] [nvarchar] (50)   NULL ,"
        sql = sql & vbCrLf & "  [Npassw] [nvarchar] (50)   NULL,"
        ' ultimo is a non-null bit that starts at 0 for each new row.
        sql = sql & vbCrLf & "  [ultimo] bit not null default '0' , [nometerminale] [nvarchar] (255)  NULL,"
        sql = sql & vbCrLf & "  [IndirizzoMdf] nvarchar(250) Null,"
        sql = sql & vbCrLf & "  [IndirizzoLdf] nvarchar(250) Null"
        sql = sql & vbCrLf & ") "
        EseguiSqlCommTmp(sql)


        ' This table also has no existence check; its ultimo is an int, not a bit like the one in
        ' link_programma.
        sql = "create table link_programmaTerminale "
        sql = sql & vbCrLf & " (idAutonumber int NOT NULL IDENTITY (1, 1),"
        sql = sql & vbCrLf & " Nometerminale nvarchar(255) null,"
        sql = sql & vbCrLf & " ultimo int not null default 0)"
        EseguiSqlCommTmp(sql)

        cn_temp.Close()
        Exit Sub
' Resuming after any error keeps the routine going to the end, so cn_temp gets closed in most
' paths.
L0: '----------------------------------------
        Resume Next

    End Sub
    

End Module
