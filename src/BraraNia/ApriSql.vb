''' <summary>
''' Manages connection state for a SQL Server back end and for the registry database
''' CoGeTelviRaAzienda, all held in public module fields. F_ControllaSql tests a server connection
''' string and saves it to text files. Leggi_Server reads those files back into ConnServer,
''' ConnTempServerRemoto and Nome_Server, and most other routines append "DATABase=name" to
''' ConnServer. Azienda_Aperta, F_DataBase and Apri_Sede pick a company id from two tables:
''' link_programma holds one row per company database, and link_programmaTerminale holds each
''' computer's last choice, keyed by NomePc. Apri_Sede then opens that company's database on cn.
''' Many routines overwrite shared fields such as Stringa, sql and C_sede_Sql as a side effect, so
''' Leggi_Server must run before anything that reads ConnServer.
''' </summary>
Module ApriSql
    Public Errore As Boolean
    ''' <summary>
    ''' Scratch value that many routines overwrite, so it holds nothing reliable between calls.
    ''' </summary>
    Public Stringa As String
    ''' <summary>
    ''' Server-level connection string with a trailing semicolon and no database, so appending
    ''' "DATABase=X" yields a complete string.
    ''' </summary>
    Public ConnServer As String
    Public ConnServerLocale As String
    Public ConnTempServerRemoto As String
    Public S_C_Temp As String
    Public StringaVersione As String = ""
    Public Id_Azienda As Double = 0
    Public Nome_Azienda As String
    Public Nome_Server As String
    Public Nome_Db As String
    Public Nome_UID As String
    Public Nome_PWD As String
    Public Nome_ServerLocal As String
    Public Nome_IndirizzoMdf As String = ""
    Public Nome_IndirizzoLdf As String = ""
    Public NomePc As String
    Public Nuovo_db As String
    ''' <summary>
    ''' Company id last resolved by Azienda_Aperta, Apri_Sede or F_DataBase.
    ''' </summary>
    Public C_sede_Sql As Double
    Public C_Stringa_sql As String
    Public S_C_sql_ContatorePd As String
    Public S_C_sql As String
    Public S_C_locale As String
    Public S_C_locale_temp As String
    Public S_C_licenza As String
    Public Sconnect As String
    Public Id_DataBase As Double
    Public NomeFisicoLoco As String
    Public S_C_Azienda As String
    Public Id_nomePcServer As String
    Public objStreamReader As IO.StreamReader
    Public objStreamWriter As IO.StreamWriter

    ''' <summary>
    ''' Concatenates the product name with the version parts, so Major 2, Minor 3, Build 45 and
    ''' MinorRevision 6 give "&lt;product&gt; - Ver.Nr. 2.3.45:6", and caches the result in
    ''' StringaVersione.
    ''' </summary>
    Public Function F_Versione() As String
        StringaVersione = My.Application.Info.ProductName
        StringaVersione = StringaVersione & " - Ver.Nr. " & My.Application.Info.Version.Major
        StringaVersione = StringaVersione & "." & My.Application.Info.Version.Minor
        StringaVersione = StringaVersione & "." & My.Application.Info.Version.Build
        StringaVersione = StringaVersione & ":" & My.Application.Info.Version.MinorRevision
        F_Versione = StringaVersione
    End Function
    ''' <summary>
    ''' Returns the compatibility level of the master database as text, read from sysdatabases over
    ''' ConnTempServerRemoto.
    ''' </summary>
    Public Function F_SqlVersion() As String
        Dim conn As ADODB.Connection
        Dim rs As ADODB.Recordset
        Dim Versione As String
        Dim Sql5 As String
        ' With no saved server string the result is "105" and no connection is attempted.
        If IsNothing.IsNt(ConnTempServerRemoto) = True Then Return 105
        ' Result used when no master row comes back.
        Versione = 80
        rs = New ADODB.Recordset
        conn = New ADODB.Connection
        conn.Open(ConnTempServerRemoto)
        Sql5 = "SELECT TOP 1000 [name]"
        Sql5 = Sql5 + " ,[dbid]"
        Sql5 = Sql5 + " ,[sid]"
        Sql5 = Sql5 + " ,[mode]"
        Sql5 = Sql5 + " ,[status]"
        Sql5 = Sql5 + " ,[status2]"
        Sql5 = Sql5 + " ,[crdate]"
        Sql5 = Sql5 + " ,[reserved]"
        Sql5 = Sql5 + " ,[category]"
        Sql5 = Sql5 + " ,[cmptlevel]"
        Sql5 = Sql5 + " ,[filename]"
        Sql5 = Sql5 + " ,[version]"
        Sql5 = Sql5 + " From [master].[sys].[sysdatabases]"
        ' LIKE without wildcards behaves as an equality test on the name.
        Sql5 = Sql5 + " where [name] like 'Master'"
        rs.Open(Sql5, conn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            Versione = rs.Fields("cmptlevel").Value
        End If
        rs.Close()
        conn.Close()
        Return Versione
    End Function
    ''' <summary>
    ''' Builds a connection string from the four arguments and tests it by opening and closing cn.
    ''' On success it writes the string and the server name to files under C:\coge\FilesETS and
    ''' reloads them through Leggi_Server, so ConnServer reflects the new server. The result is True
    ''' once the open succeeds; an error during the later file writes still shows the message, but
    ''' the result stays True.
    ''' </summary>
    Public Function F_ControllaSql(ByVal DriverDb As String, ByVal TxtServer As String, ByVal TxtUID As String, ByVal TxtPwd As String) As Boolean
        F_ControllaSql = False
        If IsNothing.IsNt(TxtServer) = True = True Then
            MsgBox("Inserire il nome del Server")
            Exit Function
        End If
        ' Assigns the module-level Sconnect, so the built string stays visible after the call.
        Sconnect = ""
        Sconnect = Sconnect & "Driver=" & DriverDb & ";"
        Sconnect = Sconnect & "Server=" & TxtServer & ";"
        Sconnect = Sconnect & "UID=" & TxtUID & ";"
        Sconnect = Sconnect & "PWD=" & TxtPwd & ";"
        Dim Wtrusted As String
        Wtrusted = "Thrusted connection=true;" 'comando per la connessione attendibile
        Sconnect = Sconnect & Wtrusted
        On Error GoTo Errore
        cn.Open(Sconnect)
        cn.Close()
        F_ControllaSql = True
        Dim Nome_File As String = "C:\coge\FilesETS\IndirizzoServer.txt"
        Dim Testo_File As String = Sconnect
        ScritturaTesto(Nome_File, Testo_File)
        Nome_File = "C:\coge\FilesETS\NomeServer.txt"
        ScritturaTesto(Nome_File, TxtServer)
        ' Reloads the files just written, so ConnServer, ConnTempServerRemoto and Nome_Server pick
        ' up the new server.
        Stringa = Leggi_Server()
        Exit Function
Errore:
        MsgBox("Server" & vbCrLf & vbCrLf & vbCrLf & Err.Description)
        Exit Function
    End Function
    ''' <summary>
    ''' The result is inverted relative to the name. It is True when the name is missing or the
    ''' database cannot be opened, and False only when opening succeeds. The local Sconnect shadows
    ''' the module field.
    ''' </summary>
    Public Function F_ControllaEsisteDb(ByVal DataB As String) As Boolean
        F_ControllaEsisteDb = True
        If IsNothing.IsNt(DataB) = True = True Then
            MsgBox("Inserire il nome DataBase")
            Exit Function
        End If
        Dim Sconnect As String
        Sconnect = ConnServer
        ' Relies on ConnServer ending in ";", for example "Server=S1;UID=u;PWD=p;" followed by
        ' "Database=X".
        Sconnect = Sconnect & "Database=" & DataB
        Dim wconn As ADODB.Connection
        wconn = New ADODB.Connection
        On Error GoTo Errore
        wconn.Open(Sconnect)
        wconn.Close()
        F_ControllaEsisteDb = False
        Exit Function
Errore:
        Exit Function
    End Function
    ''' <summary>
    ''' Errors are skipped, so one unreadable file does not stop the other from being read. The
    ''' server string goes into three fields at once.
    ''' </summary>
    Public Function Leggi_Server() As String
        On Error Resume Next
        Dim Nome_File As String = "C:\coge\FilesETS\IndirizzoServer.txt"
        Dim Testo_File As String
        Testo_File = LetturaTesto(Nome_File)
        Leggi_Server = Testo_File
        ConnTempServerRemoto = Testo_File
        ConnServer = Testo_File
        Nome_File = "C:\coge\FilesETS\NomeServer.txt"
        Dim Testo_File1 As String
        Testo_File1 = LetturaTesto(Nome_File)
        Nome_Server = Testo_File1
        ' The working database CoGeDatiTemp that Apri_Cs opens is on the same server.
        Nome_ServerLocal = Nome_Server
    End Function
    ''' <summary>
    ''' Resolves a valid company id. When C_Sede is missing, it takes the terminal's Ultimo value,
    ''' or else the first link_programma id; an empty registry ends the program. The id is then
    ''' checked against link_programma, and C_sede_Sql falls back to the lowest id, or 0. The return
    ''' value is C_Sede, which can differ from the validated C_sede_Sql.
    ''' </summary>
    Public Function Azienda_Aperta(ByRef C_Sede As Integer) As Integer
        C_sede_Sql = C_Sede
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        Stringa = NomePc
        On Error Resume Next
        ' Under Resume Next, an Open on a connection that is already open fails silently and the
        ' existing connection is used. Apri_Sede relies on this because it opens cn_Aziende before
        ' calling here.
        cn_Aziende.Open(ConnServer & "DATABase=CoGeTelviRaAzienda")
        ' Removes nameless terminal rows so they cannot match later lookups.
        cn_Aziende.Execute("delete from link_programmaTerminale where nometerminale is null")
        On Error Resume Next
        If IsNothing.IsNt(C_Sede) Then
            sql = "Select * from link_programmaterminale "
            sql = sql & " where  "
            Stringa = NomePc
            ' Quotes are doubled, so a PC name PC'01 becomes 'PC''01' in the SQL text.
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
            sql = sql & " id = " & C_Sede
            rs.Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rs.EOF Then
                C_sede_Sql = rs.Fields("id").Value
            Else
                rs.Close()
                ' The stored id no longer exists in link_programma, so the lowest remaining id is
                ' used instead.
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
        Azienda_Aperta = C_Sede
        C_sede_Sql = rs.Fields("id").Value
        cn_Aziende.Close()
        Exit Function
Errore:
        MsgBox(Err.Description)
        Resume Next
        Exit Function
    End Function
    ''' <summary>
    ''' Main routine for opening a company. It resolves C_Sede when missing and ensures the terminal
    ''' row for NomePc exists, recording C_Sede as its Ultimo. It then loads the company row into
    ''' Nome_Azienda, Nome_Db, Nome_UID and Nome_PWD, builds S_C_locale and S_C_sql, and leaves cn
    ''' open on the company database. C_Sede is ByRef, so the caller receives the resolved id.
    ''' </summary>
    Public Sub Apri_Sede(ByRef C_Sede As Integer)
        C_sede_Sql = C_Sede
        On Error Resume Next
        Stringa = Leggi_Server()
        On Error GoTo Errore
        S_C_licenza = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=C:\coge\cogedati\npw_licenza.mdb;"
        On Error GoTo Errore
        Stringa = NomePc
        If IsNothing.IsNt(C_Sede) Then
            S_C_sql = ConnServer & "DATABase=CoGeTelviRa"
            cn_Aziende.Open(ConnServer & "DATABase=CoGeTelviRaAzienda")
            ' Nothing passed to an Integer parameter becomes 0; the resolved id comes back through
            ' the return value. Azienda_Aperta closes cn_Aziende before returning, which is why it
            ' is reopened below.
            C_Sede = Azienda_Aperta(Nothing)
            If IsNothing.IsNt(C_Sede) = True Then
                cn_Aziende.Close()
                MsgBox("Nessun DataBase caricato!")
                End
            End If
        End If
        On Error GoTo Errore
        cn_Aziende.Open(ConnServer & "DATABase=CoGeTelviRaAzienda")
        sql = "Select * from link_programmaTerminale"
        sql = sql & " where  "
        Stringa = NomePc
        sql = sql & " Nometerminale = '" & Replace(Stringa, "'", "''") & "'"
        rrcd1.Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        With rrcd1
            If .EOF Then
                ' A new terminal row gets the current id as Ultimo, or the id chosen by MinDb when
                ' there is none; the GoTo skips the MinDb call.
                .AddNew()
                Stringa = NomePc
                .Fields("nometerminale").Value = Stringa
                If Not IsNothing.IsNt(C_Sede) Then
                    .Fields("Ultimo").Value = C_Sede
                    C_sede_Sql = C_Sede
                    GoTo Continua
                End If
                .Fields("Ultimo").Value = MinDb()
Continua:
                .Update()
            Else
            End If
            .Close()
        End With
        ' Runs for both new and existing rows, so Ultimo always ends up equal to C_Sede; for
        ' example, id 3 gives "set ultimo = 3".
        sql = "update link_programmaTerminale set ultimo = " & C_Sede
        sql = sql & " where  "
        Stringa = NomePc
        sql = sql & " nometerminale = '" & Replace(Stringa, "'", "''") & "'"
        cn_Aziende.Execute(sql)
        sql = "Select * from link_programma "
        sql = sql & " where  "
        sql = sql & " id = " & C_Sede
        rrcd1.Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' Both a database name and a company name are required; otherwise the program ends.
        If Not IsNothing.IsNt(rrcd1.Fields("DBname").Value) _
           And Not IsNothing.IsNt(rrcd1.Fields("NomeAzienda").Value) Then
            Nome_Azienda = rrcd1.Fields("NomeAzienda").Value
            Nome_Db = rrcd1.Fields("DBname").Value
            If Not IsNothing.IsNt(rrcd1.Fields("nRoot").Value) = True Then Nome_UID = rrcd1.Fields("nRoot").Value
            If Not IsNothing.IsNt(rrcd1.Fields("nPassw").Value) = True Then Nome_PWD = rrcd1.Fields("nPassw").Value
            Stringa = NomePc
            sql = "update link_programmaTerminale set ultimo = " & C_Sede
            sql = sql & " where  "
            Stringa = NomePc
            sql = sql & " nometerminale = '" & Replace(Stringa, "'", "''") & "'"
            cn_Aziende.Execute(sql)
            C_sede_Sql = rrcd1.Fields("id").Value
            Stringa = NomePc
            ' The local data file sits inside NomeFolderTemp; for example, folder C:\t and npw_sql
            ' Ets.accdb give Data Source=C:\t\Ets.accdb.
            S_C_locale = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & NomeFolderTemp & "\" & rrcd1.Fields("npw_sql").Value & ";"
            S_C_sql = ConnServer & "DATABase=" & Nome_Db & ";"
            S_C_sql_ContatorePd = S_C_sql
            Percorso_db = NomeFolderTemp & "\" & rrcd1.Fields("npw_sql").Value
            NomeDataBaseDati = rrcd1.Fields("npw_sql").Value
            ' The default name reaches only NomeDataBaseDati, because S_C_locale and Percorso_db
            ' were already built from the raw field.
            If IsNothing.IsNt(NomeDataBaseDati) Then
                NomeDataBaseDati = "Ets.accdb"
            End If
            ' From here on, errors are skipped on this path. Closing an unopened cn therefore does
            ' no harm.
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

        ' Rebuilds the company connection string and reopens cn on it after the registry work
        ' above.
        S_C_sql = ConnServer & "DATABase=" & Nome_Db & ";"
        Stringa = C_Sede
        Database_in_sql = True
        S_C_sql_ContatorePd = S_C_sql
        On Error Resume Next
        cn.Open(S_C_sql)
        Stringa = C_Sede
        Exit Sub
' Shows the error, then resumes at the statement after the one that failed.
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Finds the first server database whose name starts with "cogedati" and returns the id of the
    ''' link_programma row with that dbname, or 0 when none matches. It closes and reopens the
    ''' shared cn_Aziende on the registry database. Errors resume at the next statement.
    ''' </summary>
    Private Function MinDb() As Integer
        On Error GoTo Errore
        Dim rs1 As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim rs3 As ADODB.Recordset
        Dim Sql As ADODB.Connection
        Dim Versione As String
        Dim NomeDatabase As String
        Versione = ""
        NomeDatabase = ""
        rs1 = New ADODB.Recordset
        rs2 = New ADODB.Recordset
        rs3 = New ADODB.Recordset
        Sql = New ADODB.Connection
        Sql.Open(ConnServer) 'sto aprendo il server
        rs1.Open("SELECT * FROM master.dbo.sysdatabases where name like 'cogedati%'", Sql, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs1.EOF Then
            NomeDatabase = rs1.Fields("name").Value
        End If
        rs1.Close()
        Sql.Close()
        cn_Aziende.Close()
        cn_Aziende.Open(ConnServer & "DATABase=CoGeTelviRaAzienda")
        With rs2
            .Open("Select * from link_programma where  dbname='" & Replace(NomeDatabase, "'", "''") & "'", cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            MinDb = 0
            If Not .EOF Then MinDb = rs2.Fields("id").Value
            .Close()
        End With
        Exit Function
Errore:
        Resume Next
    End Function
    ''' <summary>
    ''' Returns True when Nome_Db is listed in the server's sysdatabases. There is no error handler
    ''' here, so connection failures reach the caller.
    ''' </summary>
    Public Function Controlla_Esiste() As Boolean
        Controlla_Esiste = False
        Dim rs1 As ADODB.Recordset
        Dim Sql As ADODB.Connection
        rs1 = New ADODB.Recordset
        Sql = New ADODB.Connection
        Sql.Open(ConnServer) 'sto aprendo il server
        rs1.Open("SELECT name FROM master.dbo.sysdatabases WHERE name = N'" & Replace(Nome_Db, "'", "''") & "'", Sql, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs1.EOF Then Controlla_Esiste = True
        rs1.Close()
        Sql.Close()

    End Function
    ''' <summary>
    ''' Extracts the value after ";UID=" in ConnServer. For "Driver=SQL
    ''' Server;Server=S1;UID=ab;PWD=x;", Inizio is 28, the value starts at 33, and the next ";" is
    ''' at 35, so the length is 35-28-5=2 and the result is "ab". The key must follow a semicolon,
    ''' and "UID=;" yields an empty string.
    ''' </summary>
    Public Function Leggi_UID() As String
        Dim Inizio As Integer
        Dim Fine As Integer
        Dim UID As String = ""
        Dim Carattere As String
        Inizio = InStr(1, ConnServer, ";UID=")
        Stringa = ConnServer
        If Not IsNothing.IsNt(Inizio) Then
            If Mid(Stringa, Inizio + 5, 1) = ";" Then
                UID = ""
            Else
                Fine = InStr(Inizio + 1, Stringa, ";")
                UID = Mid(Stringa, Inizio + 5, Fine - Inizio - 5)
            End If
            Carattere = Mid(Stringa, Inizio + 5, 1)
        Else
            Stringa = ConnServer
            ' Fallback for an "ID utente=" key. Offset 11 is the
            ' length of ";ID utente=".
            Inizio = InStr(1, ConnServer, ";ID utente=")
            If Inizio = 0 OrElse Mid(Stringa, Inizio + 11, 1) = ";" Then
                UID = ""
            Else
                Fine = InStr(Inizio + 1, Stringa, ";")
                UID = Mid(Stringa, Inizio + 11, Fine - Inizio - 11)
            End If
            Carattere = Mid(Stringa, Inizio + 11, 1)
        End If
        Return UID
    End Function
    ''' <summary>
    ''' Extracts the password after ";PWD=", skipping 5 characters, or after ";Password=", skipping
    ''' 10. For example, ";Password=xy;" yields "xy". The value must be followed by a semicolon,
    ''' which F_ControllaSql always writes.
    ''' </summary>
    Public Function Leggi_PWD() As String
        Dim Inizio As Integer
        Dim Fine As Integer
        Dim PWD As String = ""
        Dim Lk As Integer = 5
        Inizio = InStr(1, ConnServer, ";PWD=")
        If IsNothing.IsNt(Inizio) Then Inizio = InStr(1, ConnServer, ";Password=") : Lk = 10
        sql = Mid(ConnServer, Inizio + (Len(ConnServer) - Inizio), 1)
        If Inizio = 0 OrElse Mid(ConnServer, Inizio + Lk, 1) = ";" Then
            PWD = ""
        Else
            Fine = InStr(Inizio + 1, ConnServer, ";")
            PWD = Mid(ConnServer, Inizio + Lk, Fine - Inizio - Lk)
        End If
        Return PWD
    End Function
    ''' <summary>
    ''' Returns the company id for NomePc. It first purges terminal rows with empty or null names,
    ''' then reads the terminal's Ultimo. With no stored choice, it takes the first link_programma
    ''' row ordered by dbname, not by id. Any error shows a message and ends the program.
    ''' </summary>
    Public Function F_DataBase() As Integer
        Dim rs1 As ADODB.Recordset
        F_DataBase = 0
        If IsNothing.IsNt(NomePc) Then
            MsgBox("Carica Nome PC")
            Exit Function
        End If
        On Error GoTo Errore
        cn_Aziende.Open(ConnServer & "DATABase=CoGeTelviRaAzienda")
        cn_Aziende.Execute("delete from link_programmaTerminale where Nometerminale = N'' or Nometerminale is null")
        rs1 = New ADODB.Recordset
        sql = "Select * from link_programmaTerminale"
        sql = sql & vbCrLf & " where  "
        ' LIKE treats "_" or "%" in a PC name as wildcards.
        sql = sql & vbCrLf & " Nometerminale like '" & Replace(NomePc, "'", "''") & "'"
        With rs1
            .Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("Ultimo").Value) Then Id_DataBase = .Fields("Ultimo").Value
            End If
            .Close()
        End With
        ' Id_DataBase is a module field, so a value left from an earlier call is kept when this
        ' terminal has no Ultimo.
        If IsNothing.IsNt(Id_DataBase) Then
            sql = "Select * from link_programma "
            sql = sql & vbCrLf & " order by dbname  "
            With rs1
                .Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not .EOF Then
                    If Not IsNothing.IsNt(.Fields("id").Value) Then Id_DataBase = .Fields("id").Value
                End If
                .Close()
            End With
        End If
        C_sede_Sql = Id_DataBase
        F_DataBase = Id_DataBase
        cn_Aziende.Close()
        Exit Function
Errore:
        MsgBox(Err.Description)
        End

        Resume Next
    End Function
    ''' <summary>
    ''' Fixed default folder for data files; F_IndirizzoLdf returns the same path.
    ''' </summary>
    Public Function F_IndirizzoMdf() As String
        Return "C:\Coge\Sedi\"
    End Function
    Public Function F_IndirizzoLdf() As String
        Return "C:\Coge\Sedi\"
    End Function
    ''' <summary>
    ''' Always returns True, falling back to the fixed folder when the lookup yields an empty path.
    ''' </summary>
    Public Function Leggi_IndirizzoMdf() As Boolean
        Leggi_IndirizzoMdf = False
        Nome_IndirizzoMdf = F_NomeIndirizzoMdf()
        If Not IsNothing.IsNt(Nome_IndirizzoMdf) Then
            Leggi_IndirizzoMdf = True
        Else
            Nome_IndirizzoMdf = "C:\Coge\Sedi\"
            Leggi_IndirizzoMdf = True
        End If
    End Function
    ''' <summary>
    ''' Opens its own connection from Nome_Server, Nome_UID and Nome_PWD, reads the data file path
    ''' of Nome_Db from sysdatabases, and returns its folder with a trailing backslash. The folder
    ''' is also stored in CreaDataBaseTemp.NomeIndirizzoMdf. The result is empty when Nome_Db is
    ''' missing or not found.
    ''' </summary>
    Public Function F_NomeIndirizzoMdf() As String
        Dim ConnectionEtsadoAziende As ADODB.Connection
        Dim rsEtsado As ADODB.Recordset
        Dim Sql5 As String
        Dim Indirizzo As String
        Dim Posizione As Integer
        ConnectionEtsadoAziende = New ADODB.Connection
        rsEtsado = New ADODB.Recordset
        Indirizzo = ""
        If IsNothing.IsNt(Nome_Db) = True Then
            Return Indirizzo
        End If
        With rsEtsado
            Sql5 = "Driver=SQL Server;Server=" & Nome_Server & ";"
            Sql5 = Sql5 & "UID=" & Nome_UID & ";"
            Sql5 = Sql5 & "Password=" & Nome_PWD & ";"
            sql = "SELECT * FROM master.dbo.sysdatabases "
            sql = sql & " where"
            sql = sql & " name = '" & Replace(Nome_Db, "'", "''") & "'"
            ConnectionEtsadoAziende.Open(Sql5)
            .Open(sql, ConnectionEtsadoAziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                Stringa = .Fields("Filename").Value
                Posizione = 1
                i = Posizione
                ' Walks forward to the last backslash; for "D:\Data\Sedi\X.mdf" the matches are at
                ' 3, 8 and 13, so Left keeps "D:\Data\Sedi\". A path with no backslash keeps only
                ' its first character.
                Do While i <> 0
                    Posizione = i
                    i = InStr(i + 1, Stringa, "\")
                Loop
                Stringa = Left(Stringa, Posizione)
                Indirizzo = Stringa
                CreaDataBaseTemp.NomeIndirizzoMdf = Indirizzo
            End If
            .Close()
            ConnectionEtsadoAziende.Close()
        End With
        Return Indirizzo
    End Function

End Module
