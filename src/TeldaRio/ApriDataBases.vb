''' <summary>
''' Builds ADO connections to a SQL Server instance whose connection string is kept in two text
''' files under C:\coge\FilesETS, and chooses which company database this workstation opens.
''' F_ControllaSql tests a driver, server, user and password and, on success, writes the connection
''' string and server name to those files. Leggi_Server reads them back into the shared ConnServer,
''' ConnTempServerRemoto and server-name variables, so it has to run before any routine that appends
''' "Database=..." to ConnServer. The company list lives in CoGeTelviRaAzienda: link_programma lists
''' databases by id, and link_programmaTerminale stores the last id used per terminal name (NomePc)
''' in its Ultimo column. Apri_Sede resolves that id, records it for the terminal, fills the
''' module-wide names and connection strings, and reopens cn on the chosen database.
''' </summary>
Module ApriDataBases

#Region "IMPOSTAZIONI SERVER"

    'leggo la versione del programma partendo dalle proprietà del progetto
    Public Function F_Versione() As String
        StringaVersione = My.Application.Info.ProductName
        StringaVersione = StringaVersione & " - Ver.Nr. " & My.Application.Info.Version.Major
        StringaVersione = StringaVersione & "." & My.Application.Info.Version.Minor
        StringaVersione = StringaVersione & "." & My.Application.Info.Version.Build
        StringaVersione = StringaVersione & ":" & My.Application.Info.Version.Revision
        F_Versione = StringaVersione
    End Function

    Public Function F_SqlVersion() As String
        Dim cn As ADODB.Connection, SqlServer As String, r As ADODB.Recordset, StringaSql As String
        ' With no remote connection string the function returns "105" without contacting any
        ' server; otherwise "80" is kept unless the query finds the master row.
        If IsNothing.IsNt(ConnTempServerRemoto) Then
            SqlServer = CStr(105)
            Return SqlServer
        End If
        SqlServer = CStr(80)
        r = New ADODB.Recordset
        cn = New ADODB.Connection
        cn.Open(ConnTempServerRemoto)
        StringaSql = "SELECT TOP 1000 [name]"
        StringaSql += " ,[dbid]"
        StringaSql += " ,[sid]"
        StringaSql += " ,[mode]"
        StringaSql += " ,[status]"
        StringaSql += " ,[status2]"
        StringaSql += " ,[crdate]"
        StringaSql += " ,[reserved]"
        StringaSql += " ,[category]"
        StringaSql += " ,[cmptlevel]"
        StringaSql += " ,[filename]"
        StringaSql += " ,[version]"
        StringaSql += " From [master].[sys].[sysdatabases]"
        StringaSql += " where [name] like 'Master'"
        ' The query reads the cmptlevel column of the master database's row in sys.sysdatabases;
        ' LIKE without a wildcard matches only that name.
        r.Open(StringaSql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not r.EOF Then SqlServer = CStr(r.Fields("cmptlevel").Value)
        r.Close()
        cn.Close()
        Return SqlServer
    End Function
    'Controlla la connessione al Server SqlServer
    Public Function F_ControllaSql(ByVal DriverDb As String, ByVal TxtServer As String, ByVal TxtUID As String,
                                   ByVal TxtPwd As String) As Boolean

        ' The result stays False on an empty server name (after a prompt) or on any connection
        ' error.
        F_ControllaSql = False
        If IsNothing.IsNt(TxtServer) Then
            MsgBox("Inserire il nome del Server")
            Exit Function
        End If

        Sconnect = ""
        ' Each field ends with ";", so later code can append "Database=..." straight onto the
        ' stored string, and Leggi_UID and Leggi_PWD can find ";UID=" and ";PWD=" because another
        ' field precedes them.
        Sconnect = Sconnect & "Driver=" & DriverDb & ";"
        Sconnect = Sconnect & "Server=" & TxtServer & ";"
        Sconnect = Sconnect & "UID=" & TxtUID & ";"
        Sconnect = Sconnect & "PWD=" & TxtPwd & ";"
        Dim Stri As String = "Thrusted connection=true;"
        Sconnect += Stri
        ' A failed Open jumps to L0, which shows the error and returns False, so the files are
        ' rewritten only after a successful open and close.
        On Error GoTo L0
        ' cn is the module-wide connection; here it serves only as a probe and is closed at once.
        cn.Open(Sconnect)
        cn.Close() 'La chiudo perchè non mi hai aperto ne db ne tabelle

        F_ControllaSql = True
        Dim percorsoFileTxt As String = "C:\coge\FilesETS\IndirizzoServer.txt"
        GestioneTxt.ScritturaTesto(percorsoFileTxt, Sconnect)
        percorsoFileTxt = "C:\coge\FilesETS\NomeServer.txt"
        GestioneTxt.ScritturaTesto(percorsoFileTxt, TxtServer)
        ' Reloading right after writing the files keeps ConnServer and the server-name variables
        ' in step with what was just saved.
        Stringa = Leggi_Server()
        Exit Function
L0:
        MsgBox("Server" & vbCrLf & vbCrLf & vbCrLf & Err.Description)
        F_ControllaSql = False

    End Function


#End Region

#Region "DATA BASE SQL SERVER"

    Sub ApriTabT()
        Dim connT As String, cn0 As ADODB.Connection
        If IsNothing.IsNt(ConnServer) Then
            MsgBox("Inserire il nome del Server")
            Exit Sub
        End If
        On Error Resume Next
        ' Any previous temp connection is closed first; errors are ignored so an already-closed
        ' connection does not stop the routine.
        If Not cn_temp Is Nothing Then
            cn_temp.Close()
        End If

        On Error GoTo L0
        connT = ConnServer
        ' ConnServer already ends with ";", so the database name can be appended directly.
        connT = connT & "Database=" & Nome_Db
        cn0 = New ADODB.Connection
        cn_temp.Open(connT)
        Exit Sub
L0:
        MsgBox("Server" & vbCrLf & vbCrLf & vbCrLf & Err.Description)
    End Sub

    'Funzione per controllare se il database esiste
    Public Function F_ControllaEsisteDb(ByVal DataB As String) As Boolean

        Dim CnU As ADODB.Connection
        ' Existence is judged only by whether a connection naming DataB can be opened; any open
        ' failure, including an unreachable server or missing rights, goes to L0 and returns False
        ' without a message.
        F_ControllaEsisteDb = False
        If IsNothing.IsNt(DataB) Then
            MsgBox("Inserire il nome DataBase")
            Exit Function
        End If
        'Controllo se il database è gia stato creato
        On Error GoTo L0
        Dim ConnS As String = ConnServer
        ConnS = ConnS & "Database=" & DataB
        CnU = New ADODB.Connection
        CnU.Open(ConnS)
        CnU.Close()
        Return True
L0:
        Exit Function
    End Function

    'Funzione per le verifiche
    Public Function Leggi_Server() As String
        ' Errors are ignored, so a failed file read does not stop the remaining assignments from
        ' running.
        On Error Resume Next
        Dim percorsoFileServer As String = "C:\coge\FilesETS\IndirizzoServer.txt"
        Dim IndirizzoLetto As String = GestioneTxt.LetturaTesto(percorsoFileServer)
        Leggi_Server = IndirizzoLetto
        ' The same saved string becomes both ConnTempServerRemoto, read by F_SqlVersion, and
        ' ConnServer, the base of every other connection in this module.
        ConnTempServerRemoto = IndirizzoLetto
        ConnServer = IndirizzoLetto
        percorsoFileServer = "C:\coge\FilesETS\NomeServer.txt"
        Dim NomeFileServer As String = GestioneTxt.LetturaTesto(percorsoFileServer)
        Nome_Server = NomeFileServer
        ' The working database CoGeDatiTemp that Apri_Cs opens is on the same server.
        Nome_ServerLocal = Nome_Server
    End Function

    Public Function Azienda_Aperta(ByRef C_Sede As Integer) As Integer
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset

        ' From here on errors are ignored, so a failed open or query moves on to the next
        ' statement instead of leaving the function.
        C_sede_Sql = C_Sede
        Stringa = NomePc
        On Error Resume Next
        cn_Aziende.Open(ConnServer & "DATABase=CoGeTelviRaAzienda")

        ' Terminal rows with no name are removed before the lookup by NomePc.
        cn_Aziende.Execute("delete from link_programmaTerminale where nometerminale is null")
        On Error Resume Next
        ' When IsNt treats C_Sede as empty, the id comes from this terminal's Ultimo column or,
        ' failing that, the lowest id in link_programma; with no databases at all the program
        ' ends.
        If IsNothing.IsNt(C_Sede) Then
            'legge gli ultimi datBase
            sql = "Select * from link_programmaterminale "
            sql = sql & " where  "
            Stringa = NomePc
            sql = sql & " nometerminale = '" & Replace(Stringa, "'", "''") & "'"
            rs.Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF Then
                rs.Close()
                rs.Open("Select * from link_programma  order by id", cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rs.EOF Then
                    C_Sede = rs.Fields("id").Value
                Else
                    MsgBox("Nessun Database caricato!!!")
                    rs.Close()
                    End
                End If
            Else
                C_Sede = rs.Fields("Ultimo").Value
                C_sede_Sql = C_Sede
            End If
            rs.Close()
            sql = "Select * from link_programma "
            sql = sql & " where  "
            ' The chosen id is then checked against link_programma; if it is missing, C_sede_Sql
            ' falls back to the lowest id, or 0 for an empty table, while C_Sede keeps the chosen
            ' value. With Ultimo = 7 and ids 3 and 5, C_sede_Sql becomes 3 but the function
            ' returns 7.
            sql = sql & " id = " & C_Sede
            rs.Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rs.EOF Then
                C_sede_Sql = rs.Fields("id").Value
            Else
                rs.Close()
                sql = "Select * from link_programma "
                sql = sql & " ORDER By Id"
                rs.Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rs.EOF Then
                    C_sede_Sql = rs.Fields("id").Value
                Else
                    C_sede_Sql = 0
                End If
            End If
            rs.Close()
        Else
            sql = "Select * from link_programma "
            sql = sql & " where  "
            sql = sql & " id = " & C_Sede
            rs.Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rs.EOF Then
                C_sede_Sql = rs.Fields("id").Value
            Else
                rs.Close()
                sql = "Select * from link_programma "
                sql = sql & " ORDER By Id"
                rs.Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rs.EOF Then
                    C_sede_Sql = rs.Fields("id").Value
                Else
                    C_sede_Sql = 0
                End If
            End If
            rs.Close()

        End If
        ' The return value is C_Sede as chosen, which can differ from C_sede_Sql after the
        ' fallback above.
        Azienda_Aperta = C_Sede
        'chiudo la connessione
        C_sede_Sql = rs.Fields("id").Value
        cn_Aziende.Close()
        Exit Function
        MsgBox(Err.Description)
        Resume Next
    End Function
    'apro i la conessione al sede aperta
    'serve per aprire al cambio sede
    Public Sub Apri_Sede(ByRef C_Sede As Integer)
        ' C_sede_Sql is set up front so it holds the requested id even if later steps fail.
        C_sede_Sql = C_Sede
        On Error Resume Next
        ' The server settings are reloaded from the files first, so ConnServer is current before
        ' any database name is appended.
        Stringa = Leggi_Server()
        ' L0 shows the error and resumes at the next statement, so each failing step reports a
        ' message and the routine carries on.
        On Error GoTo L0
        S_C_licenza = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=C:\coge\cogedati\npw_licenza.mdb;"
        On Error GoTo L0
        Stringa = NomePc
        'prendo l'ultima sede aperta da questo PC
        If IsNothing.IsNt(C_Sede) Then
            ' With no id given, Azienda_Aperta(0) picks one; it opens and closes cn_Aziende
            ' itself. If it still yields nothing, the program ends.
            S_C_sql = ConnServer & "DATABase=CoGeTelviRa"
            cn_Aziende.Open(ConnServer & "DATABase=CoGeTelviRaAzienda")
            C_Sede = Azienda_Aperta(0)
            If IsNothing.IsNt(C_Sede) Then
                cn_Aziende.Close()
                MsgBox("Nessun DataBase caricato!")
                End
            End If
        End If
        On Error GoTo L0
        cn_Aziende.Open(ConnServer & "DATABase=CoGeTelviRaAzienda")
        sql = "Select * from link_programmaTerminale"
        sql = sql & " where  "
        Stringa = NomePc
        sql = sql & " Nometerminale = '" & Replace(Stringa, "'", "''") & "'"
        rrcd1.Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        With rrcd1
            ' The first time a terminal is seen, a row is inserted whose Ultimo is C_Sede or, when
            ' that is empty, the id MinDb finds.
            If .EOF Then
                .AddNew()
                Stringa = NomePc
                .Fields("nometerminale").Value = Stringa
                If Not IsNothing.IsNt(C_Sede) Then
                    .Fields("Ultimo").Value = C_Sede
                    C_sede_Sql = C_Sede
                Else
                    .Fields("Ultimo").Value = MinDb()
                End If
                .Update()
            End If
            .Close()
        End With

        'con questa modifica non dovrebbe peredere l'ultimo azienda
        'Inserisco il database in ultimo
        sql = "update link_programmaTerminale set ultimo = " & C_Sede
        sql = sql & " where  "
        Stringa = NomePc
        sql = sql & " nometerminale = '" & Replace(Stringa, "'", "''") & "'"
        ' The update runs for new and existing rows alike, so the terminal's stored Ultimo is
        ' overwritten with the id being opened.
        cn_Aziende.Execute(sql)

        sql = "Select * from link_programma "
        sql = sql & " where  "
        sql = sql & " id = " & C_Sede

        rrcd1.Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' Both DBname and NomeAzienda have to be present; otherwise a message is shown and the
        ' program ends.
        If Not (IsNothing.IsNt(rrcd1.Fields("DBname").Value)) And Not (IsNothing.IsNt(rrcd1.Fields("NomeAzienda").Value)) Then
            'Nome del Dtabase
            Nome_Azienda = rrcd1.Fields("NomeAzienda").Value
            Nome_Db = rrcd1.Fields("DBname").Value
            ' UID and password are replaced only when the row supplies them; otherwise the values
            ' already held are kept.
            If Not (IsNothing.IsNt(rrcd1.Fields("nRoot").Value)) Then Nome_UID = rrcd1.Fields("nRoot").Value
            If Not (IsNothing.IsNt(rrcd1.Fields("nPassw").Value)) Then Nome_PWD = rrcd1.Fields("nPassw").Value

            Stringa = NomePc
            sql = "update link_programmaTerminale set ultimo = " & C_Sede
            sql = sql & " where  "
            Stringa = NomePc
            sql = sql & " nometerminale = '" & Replace(Stringa, "'", "''") & "'"
            cn_Aziende.Execute(sql)
            C_sede_Sql = rrcd1.Fields("id").Value
            Stringa = NomePc
            ' S_C_locale points at the Access file named in npw_access, inside NomeFolderTemp.
            S_C_locale = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & NomeFolderTemp & "\" & rrcd1.Fields("npw_access").Value & ";"
            S_C_sql = ConnServer & "DATABase=" & Nome_Db & ";"
            S_C_sql_ContatorePd = S_C_sql

            Percorso_db = NomeFolderTemp & "\" & rrcd1.Fields("npw_access").Value
            NomeDataBaseDati = rrcd1.Fields("npw_access").Value
            ' An empty npw_access falls back to the file name Ets.accdb.
            If IsNothing.IsNt(NomeDataBaseDati) Then NomeDataBaseDati = "Ets.accdb"
            On Error Resume Next
            cn.Close()
            cn.Open(S_C_sql)
        Else
            MsgBox("Errore nei nomi dei DataBase!!!!")
            End
        End If
        rrcd1.Update()
        rrcd1.Close()
        cn.Close()
        cn_Aziende.Close()
        ' After everything is closed, the connection string is rebuilt and cn is reopened on the
        ' selected database; Database_in_sql marks that the data is on SQL Server.
        S_C_sql = ConnServer & "DATABase=" & Nome_Db & ";"
        Stringa = C_Sede
        Database_in_sql = True
        S_C_sql_ContatorePd = S_C_sql
        On Error Resume Next
        cn.Open(S_C_sql)
        Stringa = C_Sede
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub


    ''' <summary>
    ''' Takes the first row the server returns for a database whose name starts with cogedati (no
    ''' ORDER BY) and maps its name to a link_programma id, returning 0 when nothing matches. It
    ''' closes and reopens the shared cn_Aziende. Through L0 and Resume Next, each failing statement
    ''' is skipped.
    ''' </summary>
    Private Function MinDb() As Integer
        On Error GoTo L0

        Dim db As String, rSql, rSql1 As ADODB.Recordset
        Dim cnServ As ADODB.Connection

        db = ""
        rSql = New ADODB.Recordset
        cnServ = New ADODB.Connection
        cnServ.Open(ConnServer)
        rSql.Open("SELECT * FROM master.dbo.sysdatabases where name like 'cogedati%'", cnServ, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rSql.EOF Then db = rSql.Fields("name").Value
        rSql.Close()
        cnServ.Close()
        cn_Aziende.Close()
        cn_Aziende.Open(ConnServer & "DATABase=CoGeTelviRaAzienda")

        rSql = New ADODB.Recordset
        rSql1 = New ADODB.Recordset

        With rSql
            .Open("Select * from link_programma where  dbname='" & Replace(db, "'", "''") & "'", cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            MinDb = 0
            If Not .EOF Then
                MinDb = .Fields("id").Value
            End If
            .Close()
        End With
        Exit Function
L0:
        Resume Next
    End Function
    ''' <summary>
    ''' Checks for an exact match of Nome_Db in master.dbo.sysdatabases; there is no error handler,
    ''' so connection or query failures reach the caller.
    ''' </summary>
    Public Function Controlla_Esiste() As Boolean
        Dim cnServ As ADODB.Connection, rSql As ADODB.Recordset
        Controlla_Esiste = False
        rSql = New ADODB.Recordset
        cnServ = New ADODB.Connection
        cnServ.Open(ConnServer)
        rSql.Open("SELECT name FROM master.dbo.sysdatabases WHERE name = N'" & Replace(Nome_Db, "'", "''") & "'", cnServ, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rSql.EOF Then Controlla_Esiste = True
        rSql.Close()
        cnServ.Close()
    End Function

    Public Function Leggi_UID() As String
        'dalla stringa di connessione al Db leggo le aree dei DataBase
        'devo leggere solo il compo UID , lo strtrovo tra al (;UID=) e ed il punto uo virgola successivo
        Dim Sr As Integer, us As Integer
        Leggi_UID = ""
        Sr = 0 : us = 0
        Dim Ch As String = ""

        ' The search needs a ";" before UID, so a string that begins with UID= is not matched
        ' here.
        Sr = InStr(1, ConnServer, ";UID=")
        Stringa = ConnServer
        If Not (IsNothing.IsNt(Sr)) Then
            ' An empty value such as ";UID=;" gives "".
            If Mid(Stringa, Sr + 5, 1) = ";" Then
                Leggi_UID = ""
            Else
                us = InStr(Sr + 1, Stringa, ";")
                ' The result starts right after "UID=", so it holds only the value: for
                ' "Driver=X;Server=S;UID=sa;PWD=p;" Sr is 18, us is 25, and Mid(…, 23, 2) returns
                ' "sa".
                Leggi_UID = Mid(Stringa, Sr + 5, us - Sr - 5)
            End If
            Ch = Mid(Stringa, Sr + 5, 1)
        Else
            Stringa = ConnServer

            ' The fallback key ";ID utente=" is 11 characters long, which is why the offsets below
            ' use 11 instead of 5.
            Sr = InStr(1, ConnServer, ";ID utente=")
            If Sr = 0 OrElse Mid(Stringa, Sr + 11, 1) = ";" Then
                Leggi_UID = ""
            Else
                us = InStr(Sr + 1, Stringa, ";")
                Leggi_UID = Mid(Stringa, Sr + 11, us - Sr - 11)
            End If
            Ch = Mid(Stringa, Sr + 11, 1)
        End If
    End Function
    Public Function Leggi_PWD() As String
        'dalla strina di connessione al Db leggo le aree dei DataBase
        'devo leggere solo il compo PWD , lo strtrovo tra al (;PWD=) e ed il punto uo virgola successivo
        Dim Sr As Integer, us As Integer
        Leggi_PWD = ""
        Sr = 0 : us = 0

        ' Lk is the length of the key found: 5 for ";PWD=", or 10 for the fallback ";Password=",
        ' which is the form F_NomeIndirizzoMdf builds.
        Dim Lk As Integer = 5
        Sr = InStr(1, ConnServer, ";PWD=")
        If IsNothing.IsNt(Sr) Then
            Sr = InStr(1, ConnServer, ";Password=")
            Lk = 10
        End If
        sql = Mid(ConnServer, Sr + (Len(ConnServer) - Sr), 1)
        If Sr = 0 OrElse Mid(ConnServer, Sr + Lk, 1) = ";" Then
            Leggi_PWD = ""
        Else
            ' The value ends at the next ";". For "Driver=X;Server=S;UID=u;PWD=pq;", Sr is 24, the
            ' value starts at 29, us is 31, and Mid takes 31-24-5 = 2 characters, giving "pq".
            us = InStr(Sr + 1, ConnServer, ";")
            Leggi_PWD = Mid(ConnServer, Sr + Lk, us - Sr - Lk)
        End If
    End Function

    'funzione per aprire il database
    Public Function F_DataBase() As Integer
        ' Id_DataBase is shared and is not reset here, so a value from an earlier call survives
        ' when the terminal row has no Ultimo. Any error shows a message and ends the program.
        Dim Rcs As ADODB.Recordset : F_DataBase = 0
        If IsNothing.IsNt(NomePc) Then
            MsgBox("Carica Nome PC") : Exit Function
        End If
        On Error GoTo L0


        cn_Aziende.Open(ConnServer & "DATABase=CoGeTelviRaAzienda")
        ' Rows with an empty or null terminal name are removed, a wider cleanup than in
        ' Azienda_Aperta.
        cn_Aziende.Execute("delete from link_programmaTerminale where Nometerminale = N'' or Nometerminale is null")

        Rcs = New ADODB.Recordset
        sql = "Select * from link_programmaTerminale"
        sql = sql & vbCrLf & " where  "
        sql = sql & vbCrLf & " Nometerminale = '" & Replace(NomePc, "'", "''") & "'"

        With Rcs

            .Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not (IsNothing.IsNt(.Fields("Ultimo").Value)) Then Id_DataBase = .Fields("Ultimo").Value
            End If
            .Close()

        End With
        ' Without a stored id, the fallback is the first link_programma row ordered by dbname,
        ' whereas Azienda_Aperta orders by id.
        If IsNothing.IsNt(Id_DataBase) Then
            sql = "Select * from link_programma "
            sql = sql & vbCrLf & " order by dbname  "
            With Rcs
                .Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    If Not (IsNothing.IsNt(.Fields("id").Value)) Then Id_DataBase = .Fields("id").Value
                End If
                .Close()
            End With
        End If
        C_sede_Sql = Id_DataBase
        F_DataBase = Id_DataBase
        cn_Aziende.Close()
        Exit Function
L0:
        MsgBox(Err.Description)
        End
        Resume Next
    End Function

#End Region

#Region "DataBase FileMdf ed LdF"
    'restituisce il percorso dei file Mdf
    Public Function F_IndirizzoMdf() As String
        ' The same fixed folder holds both the Mdf and the Ldf files.
        Return "C:\Coge\Sedi\"
    End Function

    'restituisce il percorso dei file Ldf
    Public Function F_IndirizzoLdf() As String
        F_IndirizzoLdf = ""
        F_IndirizzoLdf = "C:\Coge\Sedi\"
    End Function
    ''' <summary>
    ''' Always returns True; when no folder can be read from the server, the fixed folder is used
    ''' instead.
    ''' </summary>
    Public Function Leggi_IndirizzoMdf() As Boolean
        Nome_IndirizzoMdf = F_NomeIndirizzoMdf()
        If Not IsNothing.IsNt(Nome_IndirizzoMdf) Then
            Return True
        Else
            Nome_IndirizzoMdf = "C:\Coge\Sedi\"
            Return True
        End If
    End Function
    'restituisce il nome file percorso Mdf
    Public Function F_NomeIndirizzoMdf() As String
        'prende il percorso dell'indirizzo (cartella physico del file) Mdf

        Dim db As ADODB.Connection, sqlServ As String, rSql As ADODB.Recordset, UltimaBarra As Integer
        ' Builds its own connection from Nome_Server, Nome_UID and Nome_PWD, which Leggi_Server
        ' and Apri_Sede set, then reads the Filename of Nome_Db from master.dbo.sysdatabases.
        db = New ADODB.Connection
        rSql = New ADODB.Recordset
        F_NomeIndirizzoMdf = ""
        ' An empty Nome_Db returns "" without connecting, which makes Leggi_IndirizzoMdf use its
        ' fixed folder.
        If IsNothing.IsNt(Nome_Db) Then Exit Function
        sqlServ = "Driver=SQL Server;Server=" & Nome_Server & ";"
        sqlServ = sqlServ & "UID=" & Nome_UID & ";"
        sqlServ = sqlServ & "Password=" & Nome_PWD & ";"

        With rSql
            sql = "SELECT * FROM master.dbo.sysdatabases "
            sql = sql & " where"
            sql = sql & " name = '" & Replace(Nome_Db, "'", "''") & "'"
            db.Open(sqlServ)
            .Open(sql, db, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                Stringa = .Fields("Filename").Value
                UltimaBarra = 1
                i = UltimaBarra
                ' The loop finds the last backslash, and Left keeps it. For "C:\Data\x.mdf", i
                ' goes 1, 3, 8, then 0, so UltimaBarra is 8 and the result is "C:\Data\"; with no
                ' backslash, only the first character remains.
                Do While i <> 0
                    UltimaBarra = i
                    i = InStr(i + 1, Stringa, "\")
                Loop
                Stringa = Left(Stringa, UltimaBarra)
                F_NomeIndirizzoMdf = Stringa
                ' The folder is also copied into CreaDataBaseTemp.NomeIndirizzoMdf for use there.
                CreaDataBaseTemp.NomeIndirizzoMdf = F_NomeIndirizzoMdf
            End If
            .Close()
            db.Close()
        End With
    End Function

#End Region


End Module
