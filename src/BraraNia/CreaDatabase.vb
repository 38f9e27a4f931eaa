''' <summary>
''' Opens cn_temp and passes each statement to EseguiSqlCommTmp to create a named database and
''' CoGeDatiTemp under VerDb.IndirizzoDbSql, then applies a fixed set of sp_dboption settings to the
''' named database. A second routine installs a stored procedure through cn that turns
''' IDENTITY_INSERT off for each table with an identity column, and runs it. Apart from opening
''' cn_temp, failures are skipped or shown in a message box instead of reaching the caller.
''' </summary>
Module CreaDatabase


    Public Sub CreaDB(ByVal Nome_db As String)

        ' Nome_db is pasted inside N'...' literals and [...] brackets, where a quote or a closing
        ' bracket would end them early. A name such as "Ditta'1" makes the sub return with nothing
        ' done; no other characters are checked.
        If InStr(Nome_db, "'") > 0 Or InStr(Nome_db, "]") > 0 Then Exit Sub

        cn_temp.Open(ApriSql.ConnServer)
        ' Errors are skipped from here to the last option, so one failing statement does not stop
        ' the rest and nothing is reported.
        On Error Resume Next
        EseguiSqlCommTmp("sp_configure 'query timeout',0 RECONFIGURE")

        ' Thanks to IF NOT EXISTS, a repeated call skips creation for a database that already
        ' exists. Unlike CreaDBAzienda, leftover .mdf or .ldf files are not checked.
        EseguiSqlCommTmp("IF NOT EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'" & Nome_db & "') CREATE DATABASE [" & Nome_db & "]  " & _
            "ON (NAME = N'" & Nome_db & "_dat', " & _
            "FILENAME = N'" & VerDb.IndirizzoDbSql & "" & Nome_db & ".mdf' ,  FILEGROWTH = 10%) " & _
            "LOG ON (NAME = N'" & Nome_db & "_log', " & _
            "FILENAME = N'" & VerDb.IndirizzoDbSql & "" & Nome_db & ".ldf' , " & _
            "SIZE = 2, FILEGROWTH = 10%) COLLATE Latin1_General_CI_AS")

        ' CoGeDatiTemp, the scratch database that TeldaRio's Apri_Cs opens before the company one.
        EseguiSqlCommTmp("IF NOT EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'CoGeDatiTemp') CREATE DATABASE [CoGeDatiTemp]  " & _
            "ON (NAME = N'CoGeDatiTemp_dat', FILENAME = N'" & VerDb.IndirizzoDbSql & "CoGeDatiTemp.mdf' ,  FILEGROWTH = 10%) " & _
            "LOG ON (NAME = N'CoGeDatiTemp_log', FILENAME = N'" & VerDb.IndirizzoDbSql & "CoGeDatiTemp.ldf' , " & _
            "SIZE = 2, FILEGROWTH = 10%) COLLATE Latin1_General_CI_AS")

        ' autoclose is set only here, not for CoGeTelviRaAzienda.
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'autoclose', N'true'")
        ' The options are set on every call, including on a database that already existed, and
        ' only for Nome_db. CoGeDatiTemp gets none of them.
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'bulkcopy', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'trunc. log', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'torn page detection', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'read only', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'dbo use', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'single', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'autoshrink', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'ANSI null default', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'recursive triggers', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'ANSI nulls', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'concat null yields null', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'cursor close on commit', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'default to local cursor', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'quoted identifier', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'ANSI warnings', N'false'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'auto create statistics', N'true'")
        EseguiSqlCommTmp(" sp_dboption N'" & Nome_db & "', N'auto update statistics', N'true'")
        ' Only the Close is covered by L0. If it fails, the message box shows Err.Description and
        ' Resume Next continues at Exit Sub.
        On Error GoTo L0
        cn_temp.Close()
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub

''' <summary>
''' The procedure builds one "SET IDENTITY_INSERT [schema].[table] OFF" line for each table with an
''' identity column. FOR XML PATH('') joins the lines into one batch, which sp_executesql then runs.
''' </summary>
Public Sub SpegniIdInsert()
    On Error GoTo L0
    sql = ""
    sql = sql & vbCrLf & "CREATE PROCEDURE SpegniIdInsert"
    sql = sql & vbCrLf & "AS"
    sql = sql & vbCrLf & "BEGIN"
    sql = sql & vbCrLf & "Declare @cmd NVARCHAR(MAX)"
    sql = sql & vbCrLf & "    Set @cmd = CAST((Select 'SET IDENTITY_INSERT ' + "
    sql = sql & vbCrLf & "             QUOTENAME(OBJECT_SCHEMA_NAME(t.object_id)) + '.' + "
    sql = sql & vbCrLf & "             QUOTENAME(t.name) + ' OFF' + CHAR(10)"
    sql = sql & vbCrLf & "             FROM sys.columns c "
    sql = sql & vbCrLf & "             JOIN sys.tables t On t.object_id = c.object_id"
    sql = sql & vbCrLf & "             WHERE c.is_identity = 1 "
    sql = sql & vbCrLf & "             ORDER BY 1 For XML PATH('')) AS NVARCHAR(MAX))"
    sql = sql & vbCrLf & "EXEC sp_executesql @cmd"
    sql = sql & vbCrLf & "End"
    ' If SpegniIdInsert already exists, CREATE PROCEDURE fails and L0 shows the message. Resume
    ' Next then still runs the existing procedure on the next line.
    cn.Execute(sql)
    cn.Execute("SpegniIdInsert")
    Exit Sub
L0:
    MsgBox(Err.Description)
    Resume Next
End Sub
End Module
