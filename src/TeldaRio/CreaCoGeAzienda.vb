' Creates the SQL Server database CoGeTelviRaAzienda when the server's sysdatabases list lacks it,
' and adds the link tables that hold per-company connection data. CreaDBAzienda puts the files in
' the folder from IndirizzoDbSql() and also adds the tables to an already existing database.
' CreaDBAziendaTemp uses the fixed folder C:\Coge\Sedi\ and a wider link_programma table, but
' leaves an existing database untouched. Both methods share the module-level connection and
' recordset: they first connect at server level, then reconnect to the new database, and they
' report back through the ByRef trovato flag. AggiornaRecordLink copies matching field values
' between two records.
Imports ADODB
Module CreaCoGeAzienda
    ''' <summary>
    ''' Both creation methods share this connection and open and close it on their normal paths, so
    ''' the two must not run at the same time.
    ''' </summary>
    Private Cn_Db As New ADODB.Connection
    ''' <summary>
    ''' Holds the sysdatabases lookup; it is closed only in the branch where the database already
    ''' exists.
    ''' </summary>
    Private RcdSql As New Recordset

    ''' <summary>
    ''' Creates CoGeTelviRaAzienda in the IndirizzoDbSql() folder when the server does not list it,
    ''' then adds the tables link_programma and link_programmaTerminale. trovato comes back False
    ''' only when a leftover .mdf stops the creation; otherwise it comes back True.
    ''' </summary>
    Public Sub CreaDBAzienda(ByRef trovato As Boolean)
        Dim NomeBase As String

        ' va impostato il nome del db
        ' nella forma che si vuole venga creato su SQL
        NomeBase = "CoGeTelviRaAzienda"

        '  controllo se il db esiste gia'
        ApriSql.Stringa = ApriSql.ConnServer

        ' ConnServer carries no database name, so this connection reaches the server's default
        ' database, where master.dbo.sysdatabases is still visible.
        Cn_Db.Open(ApriSql.Stringa)
        ' EOF after this query means no database with that exact name is registered on the server.
        RcdSql.Open("SELECT * FROM master.dbo.sysdatabases WHERE name = N'" & NomeBase & "' ", Cn_Db, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        ApriSql.Stringa = IndirizzoDbSql()

        If RcdSql.EOF = True Then
            trovato = False
            ' se non esiste lo creo dipendendo dal tipo
            If Dir$("" & IndirizzoDbSql() & NomeBase & ".mdf") <> "" Then
                ' Stops before CREATE DATABASE, whose data file would collide with the existing
                ' one; no table is created on this path.
                Cn_Db.Close()
                Exit Sub
            End If
            ApriSql.Stringa = IndirizzoDbSql() & NomeBase & ".ldf"
            ' A stray .ldf on its own is deleted so the log file can be recreated under the same
            ' name.
            If Dir$(ApriSql.Stringa) <> "" Then
                Kill("" & IndirizzoDbSql() & NomeBase & ".ldf")
            End If


            ' IndirizzoDbSql() must end with a backslash because the file name is appended
            ' directly. For example "D:\Dati\" gives "D:\Dati\CoGeTelviRaAzienda.mdf". SIZE = 2 is
            ' in MB, and both files grow by 10%.
            Cn_Db.Execute("CREATE DATABASE [" & NomeBase & "]  ON (NAME = N'" & NomeBase & "_dat', FILENAME = N'" & IndirizzoDbSql() & NomeBase & ".mdf' ,  FILEGROWTH = 10%) LOG ON (NAME = N'" & NomeBase & "_log', FILENAME = N'" & IndirizzoDbSql() & NomeBase & ".ldf' , SIZE = 2, FILEGROWTH = 10%) " &
                          "" &
                          "COLLATE Latin1_General_CI_AS")

            ' Each sp_dboption call sets one named option. These calls run before any On Error
            ' statement, so a failing call raises to the caller and leaves the database created
            ' but only partly configured.
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'bulkcopy', N'true'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'trunc. log', N'true'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'torn page detection', N'true'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'read only', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'dbo use', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'single', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'autoshrink', N'true'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'ANSI null default', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'recursive triggers', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'ANSI nulls', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'concat null yields null', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'cursor close on commit', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'default to local cursor', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'quoted identifier', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'ANSI warnings', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'auto create statistics', N'true'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'auto update statistics', N'true'")

            trovato = False

            'apro la base appena creata e ci creo la tabella
            Cn_Db.Close()
            ' per aprire e mettere dati nella tabella
            NomeBase = "CoGeTelviRaAzienda"
            ' ConnServer must end with a separator, since the database keyword is appended
            ' directly; for example "Server=PC\SQLEXPRESS;" becomes
            ' "Server=PC\SQLEXPRESS;DATABase=CoGeTelviRaAzienda".
            ApriSql.Stringa = ApriSql.ConnServer
            ApriSql.Stringa += "DATABase=" & NomeBase

            Cn_Db.Open(ApriSql.Stringa)

            ' From here on every failing statement is skipped, so a CREATE TABLE that fails, for
            ' instance because the table exists, does not stop the method and trovato still ends
            ' True.
            On Error Resume Next


            ' link_programma has one identity column id numbered from 1 plus nullable text
            ' columns; NomeAzienda is varchar and the others are nvarchar.
            sql = "CREATE TABLE [link_programma] ("
            sql = sql & "  [id] [int] IDENTITY (1, 1) NOT NULL "
            sql = sql & "  ,[NomeAzienda] [varchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[npw_access] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[npw_sql] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[Nserver] [nvarchar] (250) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[dbname] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[nRoot] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[Npassw] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL"
            sql = sql & "  ,[IndirizzoMdf] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[IndirizzoLdf] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & vbNewLine & ") "

            Cn_Db.Execute(sql)

            ' ultimo defaults to 0, so an insert that gives only Nometerminale stores 0 there.
            sql = "create table link_programmaTerminale "
            sql = sql & vbNewLine & " (IdNum int NOT NULL IDENTITY (1, 1),"
            sql = sql & vbNewLine & " Nometerminale nvarchar(255) null,"
            sql = sql & vbNewLine & " ultimo int not null default 0)"
            Cn_Db.Execute(sql)

            Cn_Db.Close()
            trovato = True
        Else 'se esiste già posso crearci la tabella personalizzazione
            RcdSql.Close()
            ApriSql.Stringa = ApriSql.ConnServer
            ApriSql.Stringa += "database=" & NomeBase
            ' Reconnect to CoGeTelviRaAzienda itself, so the tables are created there and not in
            ' the server's default database.
            Cn_Db.Close()
            Cn_Db.Open(ApriSql.Stringa)
            ' With this rule, on a database that already has both tables both CREATE TABLE
            ' statements fail silently, so repeated calls keep existing rows and still return
            ' True.
            On Error Resume Next

            ' Same column list as the creation branch; keep the two identical, since either path
            ' can produce the table.
            sql = "CREATE TABLE [link_programma] ("
            sql = sql & "  [id] [int] IDENTITY (1, 1) NOT NULL "
            sql = sql & "  ,[NomeAzienda] [varchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[npw_access] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[npw_sql] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[Nserver] [nvarchar] (250) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[dbname] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[nRoot] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[Npassw] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL"
            sql = sql & "  ,[IndirizzoMdf] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[IndirizzoLdf] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & vbNewLine & ") "

            Cn_Db.Execute(sql)

            sql = "create table link_programmaTerminale "
            sql = sql & vbNewLine & " (IdNum int NOT NULL IDENTITY (1, 1),"
            sql = sql & vbNewLine & " Nometerminale nvarchar(255) null,"
            sql = sql & vbNewLine & " ultimo int not null default 0)"
            Cn_Db.Execute(sql)
            Cn_Db.Close()
            trovato = True

        End If

        Exit Sub
        Resume Next
    End Sub
    ''' <summary>
    ''' Variant of CreaDBAzienda with the fixed folder C:\Coge\Sedi\. trovato comes back False after
    ''' creating the database and True when the database exists, in which case no tables are
    ''' created. It is left at the caller's value when a leftover .mdf blocks creation.
    ''' </summary>
    Public Sub CreaDBAziendaTemp(ByRef trovato As Boolean)
        Dim NomeBase As String

        ' va impostato il nome del db
        ' nella forma che si vuole venga creato su SQL
        NomeBase = "CoGeTelviRaAzienda"

        '  controllo se il db esiste gia'
        ApriSql.Stringa = ApriSql.ConnServer


        Cn_Db.Open(ApriSql.Stringa)
        RcdSql.Open("SELECT * FROM master.dbo.sysdatabases WHERE name = N'" & NomeBase & "' ", Cn_Db, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        ApriSql.Stringa = "C:\Coge\Sedi\"


        If RcdSql.EOF = True Then
            ' se non esiste lo creo dipendendo dal tipo
            If Dir$("" & "C:\Coge\Sedi\" & NomeBase & ".mdf") <> "" Then
                ' Unlike CreaDBAzienda, trovato is not assigned on this path.
                Cn_Db.Close()
                Exit Sub
            End If
            ApriSql.Stringa = "C:\Coge\Sedi\" & NomeBase & ".ldf"
            If Dir$(ApriSql.Stringa) <> "" Then
                Kill("C:\Coge\Sedi\" & NomeBase & ".ldf")
            End If


            ' The paths are fixed to C:\Coge\Sedi\, and SQL Server needs that folder to exist on
            ' its machine for CREATE DATABASE to succeed.
            Cn_Db.Execute("CREATE DATABASE [" & NomeBase & "]  ON (NAME = N'" & NomeBase & "_dat', FILENAME = N'" & "C:\Coge\Sedi\" & NomeBase & ".mdf' ,  FILEGROWTH = 10%) LOG ON (NAME = N'" & NomeBase & "_log', FILENAME = N'" & "C:\Coge\Sedi\" & NomeBase & ".ldf' , SIZE = 2, FILEGROWTH = 10%) " &
                          "" &
                          "COLLATE Latin1_General_CI_AS")

            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'bulkcopy', N'true'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'trunc. log', N'true'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'torn page detection', N'true'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'read only', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'dbo use', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'single', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'autoshrink', N'true'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'ANSI null default', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'recursive triggers', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'ANSI nulls', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'concat null yields null', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'cursor close on commit', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'default to local cursor', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'quoted identifier', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'ANSI warnings', N'false'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'auto create statistics', N'true'")
            Cn_Db.Execute(" sp_dboption N'" & NomeBase & "', N'auto update statistics', N'true'")

            ' trovato stays False for the rest of this branch, even after both tables are created.
            trovato = False

            'apro la base appena creata e ci creo la tabella
            Cn_Db.Close()
            ' per aprire e mettere dati nella tabella
            NomeBase = "CoGeTelviRaAzienda"
            ApriSql.Stringa = ApriSql.ConnServer
            ApriSql.Stringa += "DATABase=" & NomeBase

            Cn_Db.Open(ApriSql.Stringa)

            On Error Resume Next


            ' This table adds Stringa_connessione_sql, wzzip, wzunzip, ultimo (a bit defaulting to
            ' 0) and nometerminale to the columns CreaDBAzienda creates, so the schema depends on
            ' which method created the database.
            sql = "CREATE TABLE [link_programma] ("
            sql = sql & "  [id] [int] IDENTITY (1, 1) NOT NULL "
            sql = sql & "  ,[NomeAzienda] [varchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[Stringa_connessione_sql] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[npw_access] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[npw_sql] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[wzzip] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[wzunzip] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[Nserver] [nvarchar] (250) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[dbname] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[nRoot] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[Npassw] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL"
            sql = sql & "  ,[ultimo] bit not null default '0' "
            sql = sql & "  ,[IndirizzoMdf] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[IndirizzoLdf] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            sql = sql & "  ,[nometerminale] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL"
            sql = sql & vbNewLine & ") "

            Cn_Db.Execute(sql)

            sql = "create table link_programmaTerminale "
            sql = sql & vbNewLine & " (IdNum int NOT NULL IDENTITY (1, 1),"
            sql = sql & vbNewLine & " Nometerminale nvarchar(255) null,"
            sql = sql & vbNewLine & " ultimo int not null default 0)"
            Cn_Db.Execute(sql)
            Cn_Db.Close()

        Else
            RcdSql.Close()
            Cn_Db.Close()
            trovato = True
        End If

        Exit Sub
        Resume Next
    End Sub
    ''' <summary>
    ''' Copies each field value of rrcd0 into the rrcd1 field with the same name, compared without
    ''' case, and leaves fields that have no counterpart alone. No Update is called here, so saving
    ''' rrcd1 is left to the caller. For example, with rrcd0 fields id, NomeAzienda, dbname and
    ''' rrcd1 fields ID, nomeazienda, only NomeAzienda's value is copied.
    ''' </summary>
    Private Sub AggiornaRecordLink()
        Dim i As Integer
        Dim iii As Integer

        For i = 0 To rrcd0.Fields.Count - 1
            ' Once set, this holds for the rest of the method: a failed assignment, such as to a
            ' read-only field, is skipped and the loops go on.
            On Error Resume Next
            ' Skipping the source id means the target's id field is never assigned.
            If LCase(rrcd0.Fields(i).Name) = "id" Then GoTo PROSS
            For iii = 0 To rrcd1.Fields.Count - 1
                If LCase(rrcd1.Fields(iii).Name) = LCase(rrcd0.Fields(i).Name) Then
                    rrcd1.Fields(iii).Value = rrcd0.Fields(i).Value
                    ' The loop stops at the first name match, so with duplicate names only the
                    ' first target field gets the value.
                    Exit For
                End If

            Next iii

PROSS:
        Next i

    End Sub

End Module
