''' <summary>
''' Creates the CoGeTelviRaAzienda SQL Server database and its link tables in two variants: one uses
''' ApriSql.ConnServer and the folder in VerDb.IndirizzoDbSql, the other uses
''' ApriSql.ConnServerLocale and a fixed local folder. Each opens the shared Cn_Db on the server
''' connection and looks the name up in master.dbo.sysdatabases through the shared RcdSql. When the
''' name is missing, it checks for a leftover .mdf, deletes a stale .ldf, runs CREATE DATABASE and a
''' list of sp_dboption settings, then reconnects with the database named in the connection string
''' to create the tables. Results reach the caller only through the ByRef trovato flag and the
''' database itself. A private helper copies field values by name between two recordsets kept in
''' ModuliUniversali.
''' </summary>
Module CreaCoGeAzienda

    ''' <summary>
    ''' Module-level, so both Create subs reuse one connection and one recordset across calls.
    ''' </summary>
    Dim Cn_Db As New ADODB.Connection
    Dim RcdSql As New ADODB.Recordset


    ''' <summary>
    ''' Creates CoGeTelviRaAzienda in the folder VerDb.IndirizzoDbSql when the server does not list
    ''' it, then creates link_programma and link_programmaTerminale in it. trovato ends True once
    ''' the table step has run, and False when a leftover .mdf stops the creation.
    ''' </summary>
    Public Sub CreaDBAzienda(ByRef trovato As Boolean)

        'Stringhe Database Tabelle (SQL Server 7 o superiore)


        Dim NomeDBAg As String

        'Creazione Database (tabella da verificare 

        NomeDBAg = "CoGeTelviRaAzienda"


        ' The same ConnServer string is later extended with "DATABase=CoGeTelviRaAzienda", so it
        ' must end where another key can be appended.
        ApriSql.Stringa = ApriSql.ConnServer

        ' ADO raises an error when Open is called on an object that is already open, so anything a
        ' previous run left open is closed first.
        If RcdSql.State <> ADODB.ObjectStateEnum.adStateClosed Then RcdSql.Close()
        If Cn_Db.State <> ADODB.ObjectStateEnum.adStateClosed Then Cn_Db.Close()
        Cn_Db.Open(ApriSql.Stringa)

        ' EOF right after opening means no row, so the server lists no database with this name.
        RcdSql.Open("SELECT * FROM master.dbo.sysdatabases WHERE name = N'" & NomeDBAg & "' ", Cn_Db, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)


        ApriSql.Stringa = VerDb.IndirizzoDbSql

        If RcdSql.EOF() = True Then
            trovato = False

            'verifica esistenza file mdf

            If Dir(VerDb.IndirizzoDbSql & "" & NomeDBAg & ".mdf") = "" Then
            Else
                ' Reached when the .mdf exists although the server does not list the database. The
                ' sub leaves with trovato False and creates nothing, because CREATE DATABASE would
                ' collide with that file. IndirizzoDbSql is joined to the file name with nothing
                ' in between, so it must end in a backslash: "X:\Db\" gives
                ' "X:\Db\CoGeTelviRaAzienda.mdf".
                Cn_Db.Close()
                Exit Sub
            End If

            ' A stale .ldf on its own does not block creation; it is deleted so the new log can
            ' take that name. Dir and Kill see the path as this machine sees it, while CREATE
            ' DATABASE resolves FILENAME on the SQL Server host, so these checks match the
            ' server's files only when both see the same path.
            ApriSql.Stringa = VerDb.IndirizzoDbSql & "" & NomeDBAg & ".ldf"

            If Dir(ApriSql.Stringa) <> "" Then
                Kill(VerDb.IndirizzoDbSql & "" & NomeDBAg & ".ldf")
            End If

            'ESEGUO COMANDO


            Cn_Db.Execute("CREATE DATABASE [" & NomeDBAg & "]  " & _
            "ON (NAME = N'" & NomeDBAg & "_dat', " & _
            "FILENAME = N'" & VerDb.IndirizzoDbSql & "" & NomeDBAg & ".mdf' ,  FILEGROWTH = 10%) " & _
            "LOG ON (NAME = N'" & NomeDBAg & "_log', " & _
            "FILENAME = N'" & VerDb.IndirizzoDbSql & "" & NomeDBAg & ".ldf' , " & _
            "SIZE = 2, FILEGROWTH = 10%) COLLATE Latin1_General_CI_AS")

            ' These run on the server-level connection before any On Error statement, so a failing
            ' option raises out of the sub. The database then exists without tables, and the next
            ' call takes the Else branch, which creates them. sp_dboption accepts a unique leading
            ' part of an option name, which is how 'trunc. log', 'dbo use' and 'single' are
            ' matched.
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'bulkcopy', N'true'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'trunc. log', N'true'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'torn page detection', N'true'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'read only', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'dbo use', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'single', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'autoshrink', N'true'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'ANSI null default', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'recursive triggers', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'ANSI nulls', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'concat null yields null', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'cursor close on commit', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'default to local cursor', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'quoted identifier', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'ANSI warnings', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'auto create statistics', N'true'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'auto update statistics', N'true'")


            trovato = False
            ' The server connection is closed so Cn_Db can be reopened with the new database named
            ' in its connection string.
            Cn_Db.Close()

            'Creo le tabelle locali
            NomeDBAg = "CoGeTelviRaAzienda"
            ApriSql.Stringa = ApriSql.ConnServer

            ' Example: a ConnServer of "Provider=SQLOLEDB;Data Source=SRV;Integrated
            ' Security=SSPI;" becomes "...SSPI;DATABase=CoGeTelviRaAzienda". Connection-string
            ' keywords ignore case, so this and the lowercase "database=" in the Else branch name
            ' the same key.
            ApriSql.Stringa = ApriSql.Stringa & "DATABase=CoGeTelviRaAzienda"
            Cn_Db.Open(ApriSql.Stringa)
            ' From here every failing statement is skipped without notice. An already existing
            ' table therefore does not stop the later statements, and trovato becomes True below
            ' whether or not the tables were created.
            On Error Resume Next
            ' VariabiliComuni.sql is a module field used as a shared buffer, so after this sub it
            ' holds the last statement built here. Every column except the identity id accepts
            ' NULL.
            VariabiliComuni.sql = "CREATE TABLE [link_programma] ("
            VariabiliComuni.sql = VariabiliComuni.sql & "  [id] [int] IDENTITY (1, 1) NOT NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[NomeAzienda] [varchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[npw_access] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[npw_sql] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[Nserver] [nvarchar] (250) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[dbname] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[nRoot] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[Npassw] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL"
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[IndirizzoMdf] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[IndirizzoLdf] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "

            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & ") "

            Cn_Db.Execute(VariabiliComuni.sql)

            ' ultimo is NOT NULL with default 0, so an insert that omits it stores 0.
            VariabiliComuni.sql = "create table link_programmaTerminale "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " (idAutonumber int NOT NULL IDENTITY (1, 1),"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " Nometerminale nvarchar(255) null,"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " ultimo int not null default 0)"

            Cn_Db.Execute(VariabiliComuni.sql)

            ' One row with no key and no demo date: TeldaRio's licence check (DataLicenza.LeggiDataLicenza)
            ' starts its 20-day demo on it at the first login.
            VariabiliComuni.sql = "CREATE TABLE ControlloLicenza (ChiaveAccesso nvarchar(255) NULL, DataDemo datetime NULL, ChiaveProgramma nvarchar(255) NULL)"
            Cn_Db.Execute(VariabiliComuni.sql)
            Cn_Db.Execute("INSERT INTO ControlloLicenza (ChiaveAccesso) VALUES (N'')")

            Cn_Db.Close()
            trovato = True
        Else
            ' The database is already listed. The recordset is closed and the connection is
            ' reopened on that database to run the same table statements.
            RcdSql.Close()


            ApriSql.Stringa = ApriSql.ConnServer & "database=CoGeTelviRaAzienda"
            ' Cn_Db is still open on the server connection from the lookup, so it must be closed
            ' before Open can take the new string.
            Cn_Db.Close()
            Cn_Db.Open(ApriSql.Stringa)

            ' With errors skipped, a CREATE TABLE for a table that already exists simply fails, so
            ' in effect this branch adds only the missing tables.
            On Error Resume Next
            VariabiliComuni.sql = "CREATE TABLE [link_programma] ("
            VariabiliComuni.sql = VariabiliComuni.sql & "  [id] [int] IDENTITY (1, 1) NOT NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[NomeAzienda] [varchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[npw_access] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[npw_sql] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[Nserver] [nvarchar] (250) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[dbname] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[nRoot] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[Npassw] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL"
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[IndirizzoMdf] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[IndirizzoLdf] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "

            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & ") "

            Cn_Db.Execute(VariabiliComuni.sql)

            VariabiliComuni.sql = "create table link_programmaTerminale "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " (idAutonumber int NOT NULL IDENTITY (1, 1),"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " Nometerminale nvarchar(255) null,"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " ultimo int not null default 0)"

            Cn_Db.Execute(VariabiliComuni.sql)

            ' One row with no key and no demo date: TeldaRio's licence check (DataLicenza.LeggiDataLicenza)
            ' starts its 20-day demo on it at the first login.
            VariabiliComuni.sql = "CREATE TABLE ControlloLicenza (ChiaveAccesso nvarchar(255) NULL, DataDemo datetime NULL, ChiaveProgramma nvarchar(255) NULL)"
            Cn_Db.Execute(VariabiliComuni.sql)
            Cn_Db.Execute("INSERT INTO ControlloLicenza (ChiaveAccesso) VALUES (N'')")

            Cn_Db.Close()

            trovato = True
        End If

        Exit Sub
        Resume Next
    End Sub


    ''' <summary>
    ''' Follows the same lookup and creation steps against ApriSql.ConnServerLocale, with the files
    ''' fixed under C:\Coge\Sedi\. Here trovato is True only when the database was already listed,
    ''' and it stays False after a creation; CreaDBAzienda ends True in both cases. A listed
    ''' database gets no table statements, and no ControlloLicenza table is created on either path.
    ''' </summary>
    Public Sub CreaDBAziendaTemp(ByRef trovato As Boolean)

        'Stringhe Database Tabelle (SQL Server 7 o superiore)


        Dim NomeDBAg As String

        'Creazione Database (tabella da verificare 

        NomeDBAg = "CoGeTelviRaAzienda"


        ApriSql.Stringa = ApriSql.ConnServerLocale

        If RcdSql.State <> ADODB.ObjectStateEnum.adStateClosed Then RcdSql.Close()
        If Cn_Db.State <> ADODB.ObjectStateEnum.adStateClosed Then Cn_Db.Close()
        Cn_Db.Open(ApriSql.Stringa)

        RcdSql.Open("SELECT * FROM master.dbo.sysdatabases WHERE name = N'" & NomeDBAg & "' ", Cn_Db, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)


        ApriSql.Stringa = "C:\Coge\Sedi\"

        If RcdSql.EOF() = True Then

            'verifica esistenza file mdf

            If Dir("C:\Coge\Sedi\CoGeTelviRaAzienda.mdf") = "" Then
            Else
                ' A leftover .mdf stops the creation as in CreaDBAzienda, but trovato is not
                ' assigned on this path, so the caller's value is kept.
                Cn_Db.Close()
                Exit Sub
            End If

            ' The old log file is removed so CREATE DATABASE can place a new one at the same fixed
            ' path.
            ApriSql.Stringa = "C:\Coge\Sedi\CoGeTelviRaAzienda.ldf"

            If Dir(ApriSql.Stringa) <> "" Then
                Kill("C:\Coge\Sedi\CoGeTelviRaAzienda.ldf")
            End If

            'ESEGUO COMANDO


            Cn_Db.Execute("CREATE DATABASE [" & NomeDBAg & "]  " & _
            "ON (NAME = N'" & NomeDBAg & "_dat', " & _
            "FILENAME = N'C:\Coge\Sedi\CoGeTelviRaAzienda.mdf' ,  FILEGROWTH = 10%) " & _
            "LOG ON (NAME = N'" & NomeDBAg & "_log', " & _
            "FILENAME = N'C:\Coge\Sedi\CoGeTelviRaAzienda.ldf' , " & _
            "SIZE = 2, FILEGROWTH = 10%) COLLATE Latin1_General_CI_AS")

            ' As above, these run before any On Error statement. A failing option raises to the
            ' caller and leaves the database without link tables, and a later call then finds it
            ' listed and creates none.
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'bulkcopy', N'true'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'trunc. log', N'true'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'torn page detection', N'true'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'read only', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'dbo use', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'single', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'autoshrink', N'true'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'ANSI null default', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'recursive triggers', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'ANSI nulls', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'concat null yields null', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'cursor close on commit', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'default to local cursor', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'quoted identifier', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'ANSI warnings', N'false'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'auto create statistics', N'true'")
            Cn_Db.Execute(" sp_dboption N'CoGeTelviRaAzienda', N'auto update statistics', N'true'")


            trovato = False
            Cn_Db.Close()

            'Creo le tabelle locali
            NomeDBAg = "CoGeTelviRaAzienda"
            ApriSql.Stringa = ApriSql.ConnServerLocale

            ApriSql.Stringa = ApriSql.Stringa & "DATABase=CoGeTelviRaAzienda"
            Cn_Db.Open(ApriSql.Stringa)
            ' Errors are skipped from here, so a failing CREATE TABLE goes unnoticed and trovato
            ' stays False either way.
            On Error Resume Next
            ' This link_programma has more columns than the one in CreaDBAzienda:
            ' Stringa_connessione_sql, wzzip, wzunzip, ultimo and nometerminale.
            VariabiliComuni.sql = "CREATE TABLE [link_programma] ("
            VariabiliComuni.sql = VariabiliComuni.sql & "  [id] [int] IDENTITY (1, 1) NOT NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[NomeAzienda] [varchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[Stringa_connessione_sql] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[npw_access] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[npw_sql] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[wzzip] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[wzunzip] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[Nserver] [nvarchar] (250) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[dbname] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[nRoot] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[Npassw] [nvarchar] (50) COLLATE Latin1_General_CI_AS NULL"
            ' The string default '0' is converted to bit 0, so a row inserted without ultimo
            ' stores 0.
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[ultimo] bit not null default '0' "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[IndirizzoMdf] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[IndirizzoLdf] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL "
            VariabiliComuni.sql = VariabiliComuni.sql & "  ,[nometerminale] [nvarchar] (255) COLLATE Latin1_General_CI_AS NULL"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & ") "

            Cn_Db.Execute(VariabiliComuni.sql)

            VariabiliComuni.sql = "create table link_programmaTerminale "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " (idAutonumber int NOT NULL IDENTITY (1, 1),"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " Nometerminale nvarchar(255) null,"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " ultimo int not null default 0)"

            Cn_Db.Execute(VariabiliComuni.sql)

            Cn_Db.Close()

        Else
            ' Listed database: nothing is created or checked, and trovato becomes True.
            RcdSql.Close()
            Cn_Db.Close()

            trovato = True
        End If

        Exit Sub
        Resume Next
    End Sub

    ''' <summary>
    ''' Copies values from ModuliUniversali.rrcd0 into the rrcd1 fields whose names match without
    ''' regard to case. Only field values are set and no Update is called here, so saving the row is
    ''' left to the caller.
    ''' </summary>
    Private Sub AggiornaRecordLink()

        Dim nr0 As Integer
        Dim nr1 As Integer

        For nr0 = 0 To ModuliUniversali.rrcd0.Fields.Count - 1
            ' Errors from reading or writing a field, such as a type mismatch or a read-only
            ' column, are skipped and the copy goes on.
            On Error Resume Next
            ' The id test reads rrcd1's field at position nr0. When that name is id, the rrcd0
            ' field at the same position is not copied.
            If LCase$(ModuliUniversali.rrcd1.Fields(nr0).Name) = "id" Then Continue For
            For nr1 = 0 To ModuliUniversali.rrcd1.Fields.Count - 1
                ' Example: the rrcd0 field "NomeAzienda" matches the rrcd1 field "nomeazienda"
                ' once both pass through LCase$, and Exit For stops at that first match.
                If LCase$(ModuliUniversali.rrcd1.Fields(nr1).Name) = LCase$(ModuliUniversali.rrcd0.Fields(nr0).Name) Then
                    With ModuliUniversali.rrcd1.Fields(nr1)
                        .Value = ModuliUniversali.rrcd0.Fields(nr0).Value
                    End With
                    Exit For
                End If
            Next
        Next

    End Sub


End Module
