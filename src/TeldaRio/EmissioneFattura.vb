' Reads bank details of the company and of the current client as display strings, and rebuilds
' per-user and per-machine work tables: one for commitments, the invoice header and detail tables,
' a credit-note detail table, and a print table for a distinta filled from RibaDistinte joined to
' contatti. Each Crea routine first drops its table with errors ignored and then issues CREATE
' TABLE, so a second call leaves an empty table. Table names are built from the shared UserName
' and NomePc values and stored in module-level globals such as NomeTableTemp, NomeTempFattura and
' NomeTemp, which other code uses to find the tables. The routines share the sql and Stringa
' buffers, so they are not meant to run interleaved.
#Region "Imports"

Imports ADODB
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports System.Data.SqlClient

#End Region

Partial Module EmissioneFattura

    ''' <summary>
    ''' Builds the company bank line from the first row of datiazienda only; any further rows are
    ''' ignored. Because of On Error Resume Next, a failure while opening or reading leaves the
    ''' result at its empty initial value instead of raising.
    ''' </summary>
    Public Function LeggiBanca() As String
        LeggiBanca = ""
        On Error Resume Next
        Dim Rs1 As New ADODB.Recordset
        Rs1.Open("datiazienda", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Rs1.EOF Then
            LeggiBanca = ""
        Else
            ' The result follows the pattern "Intestatario c/o Banca ABI Abi CAB Cab c/c
            ' ccorrente-Cin". For example, Abi 1234, Cab 5678, ccorrente 100 and Cin X give "...
            ' ABI 1234 CAB 5678 c/c 100-X".
            LeggiBanca = Rs1.Fields("Intestatario").Value & " c/o " & Rs1.Fields("Banca").Value & " ABI " & Rs1.Fields("Abi").Value & " CAB " & Rs1.Fields("Cab").Value & " c/c " &
                         Rs1.Fields("ccorrente").Value & "-" & Rs1.Fields("Cin").Value
        End If
        ' Close and release run even after an error, because Resume Next carries on to these
        ' lines.
        Rs1.Close()
        Rs1 = Nothing
    End Function
    ''' <summary>
    ''' Builds the bank line for the client in Id_Cliente from contatti, with no account holder or
    ''' account number. It returns an empty string when IsNt rejects the id or when no contact
    ''' matches.
    ''' </summary>
    Public Function LeggiBancaCliente() As String
        On Error Resume Next

        LeggiBancaCliente = ""
        ' The check runs before any query, so no recordset is opened for an id that IsNt rejects.
        If IsNt(Id_Cliente) Then Exit Function

        Dim rscp As New ADODB.Recordset

        ' The id is joined straight into the SQL text, so it has to be something SQL Server reads
        ' as a number.
        sqlS = "select * from contatti where idcontatto = " & Id_Cliente

        rscp.Open(sqlS, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rscp.EOF Then
            ' Only the bank name, ABI and CAB are included; the client's account fields are not
            ' read.
            LeggiBancaCliente = rscp.Fields("Banca").Value & " ABI " & rscp.Fields("Abi").Value & " CAB " & rscp.Fields("Cab").Value
        End If
        rscp.Close()
        rscp = Nothing

    End Function
    ''' <summary>
    ''' Private query buffer used by LeggiBancaCliente, kept apart from the shared sql buffer the
    ''' Crea routines overwrite.
    ''' </summary>
    Private sqlS As String
    Private C_Pagamento As Double
    Public Sub CreaTempImpegni()
        ' The name is stored before the drop and create, so NomeTableTemp holds this user's table
        ' name even if creation fails.
        NomeTableTemp = "TempImpegni" & UserName
        ' Errors are ignored for the DROP, so the first run, when the table does not exist yet,
        ' carries on to the CREATE.
        On Error Resume Next
        sql = "drop TABLE " & NomeTableTemp
        EseguiSqlComm(sql)

        sql = "CREATE TABLE " & NomeTableTemp & ""
        sql = sql & vbCrLf & " ("
        ' The identity column gives each work row its own number starting at 1, and it restarts at
        ' 1 each time the table is recreated.
        sql = sql & vbCrLf & " IdNum int NOT NULL IDENTITY (1, 1),"
        sql = sql & vbCrLf & " IdSezionaleIva int not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " TipoIva nvarchar(2) NULL,"
        sql = sql & vbCrLf & " DataScadenza smalldatetime NULL,"
        sql = sql & vbCrLf & " IdNumTesta int not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " IdNumDettaglio int not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " IDAttivita int not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " IDContatto int not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " IdFisco int not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " IdValuta int not  NULL DEFAULT 1001,"
        sql = sql & vbCrLf & " DescrizioneIntestazione nvarchar(255) NULL,"
        ' IDImpegno is decimal(18,0) rather than int, so it can hold ids larger than the int
        ' range.
        sql = sql & vbCrLf & " IDImpegno decimal(18, 0) not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " IdPrevidenza int not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " IdTraIva int not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " IdPagamento int not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " Descrizione nvarchar(255) NULL,"
        sql = sql & vbCrLf & " ImportoTotale decimal(18, 2) not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " DataContratto smalldatetime NULL,"
        sql = sql & vbCrLf & " NumeroScadenza nvarchar(30) NULL,"
        sql = sql & vbCrLf & " Numerocontratto nvarchar(50) NULL,"
        sql = sql & vbCrLf & " NR_Ref nvarchar(15) NULL,"
        sql = sql & vbCrLf & " DescrizioneDettaglio nvarchar(255) NULL,"
        sql = sql & vbCrLf & " DescrizioneRiga nvarchar(255) NULL,"
        sql = sql & vbCrLf & " IDConto int not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " IDGeoProvenienza int not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " Imponibile decimal(18, 2) not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " ImponibileValuta decimal(18, 2) not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " Utilizzato decimal(18, 2) not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " UtilizzatoValuta decimal(18, 2) not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " Residuo decimal(18, 2) not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " ResiduoValuta decimal(18, 2) not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " Utilizzo decimal(18, 2) not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " UtilizzoValuta decimal(18, 2) not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " Iva decimal(18, 2) not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " AliquotaIva decimal(18, 2) not  NULL DEFAULT 0,"
        sql = sql & vbCrLf & " Articolo nvarchar(25)  NULL,"
        sql = sql & vbCrLf & " QuotaDetrazione decimal(18, 2) not  NULL DEFAULT 0,"
        ' Rows start unselected (0) unless the inserting code sets Seleziona.
        sql = sql & vbCrLf & " Seleziona bit not  NULL DEFAULT 0"
        sql = sql & vbCrLf & " ) "
        ' From here on errors are trapped, so a failed CREATE is shown to the user rather than
        ' passing silently.
        On Error GoTo L0

        EseguiSqlComm(sql)
        Exit Sub

L0:
        ' Resume Next returns to the statement after the failing EseguiSqlComm, which is Exit Sub,
        ' so the message is shown once and the routine ends.
        MsgBox(Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Recreates the invoice header table and the invoice detail table for this machine and user. A
    ''' failed CREATE of either one is shown in a message box.
    ''' </summary>
    Public Sub CreaTempDettaglioFattura()
        On Error Resume Next
        ' The header name combines NomePc and UserName, so two users on one machine, or one user
        ' on two machines, get separate tables.
        NomeTempTestaFattura = "TempTestaFattura" & NomePc & UserName

        sql = " drop TABLE " & NomeTempTestaFattura
        EseguiSqlComm(sql)


        sql = "CREATE TABLE " & NomeTempTestaFattura
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " IdNum int NOT NULL IDENTITY (1, 1),"
        sql = sql & vbCrLf & " IdContatto int NULL,"
        sql = sql & vbCrLf & " NomeSocietà nvarchar(50) NULL,"
        sql = sql & vbCrLf & " Indirizzo nvarchar(255) NULL,"
        sql = sql & vbCrLf & " Città nvarchar(50) NULL,"
        sql = sql & vbCrLf & " StatoOProvincia nvarchar(20) NULL,"
        sql = sql & vbCrLf & " CAP nvarchar(20) NULL,"
        sql = sql & vbCrLf & " IdStato int NULL,"
        sql = sql & vbCrLf & " NumeroTransazione int NULL,"
        sql = sql & vbCrLf & " DataTransazione datetime NULL,"
        sql = sql & vbCrLf & " IDConto int NULL,"
        sql = sql & vbCrLf & " IDValuta int NULL,"
        sql = sql & vbCrLf & " Importofattura decimal(18, 2) NULL,"
        sql = sql & vbCrLf & " ImportofatturaValuta decimal(18, 2) NULL,"
        sql = sql & vbCrLf & " IdSede int NULL,"
        sql = sql & vbCrLf & " IdProgetto int NULL,"
        sql = sql & vbCrLf & " idgruppo int NULL,"
        sql = sql & vbCrLf & " SezIva int NULL,"
        sql = sql & vbCrLf & " TipoIva nvarchar(2) NULL,"
        sql = sql & vbCrLf & " DataFattura datetime NULL,"
        sql = sql & vbCrLf & " TraIva int NULL,"
        sql = sql & vbCrLf & " TassoCambio float(53) NULL,"
        ' IDPagamento is declared float(53), not int like the other id columns.
        sql = sql & vbCrLf & " IDPagamento float(53) NULL,"
        sql = sql & vbCrLf & " IdSedeCompetenza int NULL,"
        sql = sql & vbCrLf & " IdAttivita int NULL,"
        sql = sql & vbCrLf & " IdBanca int NULL,"
        sql = sql & vbCrLf & " numerofattura nvarchar(20) NULL,"
        sql = sql & vbCrLf & " IdFattura decimal(18, 0) NULL,"
        sql = sql & vbCrLf & " Autofattura Bit Not null default 0"
        sql = sql & vbCrLf & " )"
        On Error GoTo L0
        EseguiSqlComm(sql)
        ' This machine-only name, without UserName, is stored in NomeTemp. The table is dropped
        ' here but not recreated by this routine.
        Stringa = "TempDettaglioFattura" & NomePc

        NomeTemp = Stringa
        On Error Resume Next
        sql = " drop TABLE " & Stringa

        EseguiSqlComm(sql)

        ' The detail table name is built the same way as the header name. NomeTempTestaFattura
        ' gets the same value it was given at the start.
        NomeTempFattura = "TempDettaglioFattura" & NomePc & UserName
        NomeTempTestaFattura = "TempTestaFattura" & NomePc & UserName
        On Error Resume Next
        sql = " drop TABLE " & NomeTempFattura

        EseguiSqlComm(sql)
        On Error GoTo L0

        sql = " CREATE TABLE " & NomeTempFattura & "("
        sql = sql & vbCrLf & " [IdNum] int NOT NULL identity(1,1), "
        ' IdFattura defaults to 0, so detail rows inserted without an invoice id do not fail the
        ' NOT NULL constraint.
        sql = sql & vbCrLf & " [IdFattura] numeric(18,0) not null default 0, "
        sql = sql & vbCrLf & " [PrezzoUnitarioValuta] money NULL, "
        sql = sql & vbCrLf & " [PrezzoUnitario] money NULL, "
        sql = sql & vbCrLf & " [AliquotaIva] decimal (19,2) NULL, "
        sql = sql & vbCrLf & " [TraIva] int not null default 0, "
        sql = sql & vbCrLf & " [idProgetto] int not null default 0, "
        sql = sql & vbCrLf & " [IdSede] int not null default 0, "
        sql = sql & vbCrLf & " [IdConto] int not null default 0, "
        ' The defaults are 100 for QuotaDeduzione and 1 for TassoCambio, so a row inserted without
        ' them is fully deductible and uses an exchange rate of 1.
        sql = sql & vbCrLf & " [QuotaDeduzione] float not NULL default 100, "
        sql = sql & vbCrLf & " [TassoCambio] float not NULL default 1, "
        sql = sql & vbCrLf & " [Description] nvarchar (255) NULL, "
        sql = sql & vbCrLf & " [IdFatturaDettaglio] numeric(18,0) not null default 0, "
        sql = sql & vbCrLf & " [IdRigaImpegno] int not null default 0"
        sql = sql & vbCrLf & " )"

        EseguiSqlComm(sql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Recreates the credit-note detail table. No error trap is set after Resume Next, so a failed
    ''' CREATE is skipped without any message, unlike the two routines above.
    ''' </summary>
    Public Sub CreaTempDettaglioNota()

        ' The name uses NomePc only, so users on the same machine share this table. NomeTemp is
        ' overwritten with it, replacing any value CreaTempDettaglioFattura set.
        Stringa = "TempDettaglioNota" & NomePc

        NomeTemp = Stringa
        On Error Resume Next
        sql = " drop TABLE " & Stringa

        EseguiSqlComm(sql)


        sql = " CREATE TABLE " & Stringa & "("
        sql = sql & vbCrLf & " [IdNum] int NOT NULL identity(1,1), "
        sql = sql & vbCrLf & " [IdNota] numeric(18,0) not null default 0, "
        sql = sql & vbCrLf & " [PrezzoUnitario] money NULL, "
        sql = sql & vbCrLf & " [AliquotaIva] decimal (19,2) NULL, "
        sql = sql & vbCrLf & " [TraIva] int not null default 0, "
        sql = sql & vbCrLf & " [idProgetto] int not null default 0, "
        sql = sql & vbCrLf & " [IdSede] int not null default 0, "
        sql = sql & vbCrLf & " [IdConto] int not null default 0, "
        sql = sql & vbCrLf & " [QuotaDeduzione] float not NULL default 100, "
        sql = sql & vbCrLf & " [TassoCambio] float not NULL default 1, "
        sql = sql & vbCrLf & " [IdNotaDettaglio] numeric(18,0) not null default 0 "

        sql = sql & vbCrLf & " )"
        EseguiSqlComm(sql)
    End Sub
    ''' <summary>
    ''' Rebuilds DistintaStampa plus the machine name and fills it with one row per RibaDistinte
    ''' record of the given NumeroDistinta, adding the contact's address from contatti.
    ''' </summary>
    Public Sub CreaStampaDistintaRiba(ByRef NumeroDistinta As Double)
        On Error Resume Next
        ' ApriTabT runs before the drop and create. Those commands go through EseguiSqlCommTmp,
        ' and the print table is later opened on cn_temp, so it lives on the temp connection, not
        ' on cn.
        ApriTabT()
        sql = "drop TABLE [DistintaStampa" & NomePc & "] "
        EseguiSqlCommTmp(sql)
        sql = "CREATE TABLE [DistintaStampa" & NomePc & "] ("
        sql = sql & vbCrLf & "[IdNum] int NOT NULL identity(1,1), "
        sql = sql & vbCrLf & "[NomeSocietà] nvarchar (255) NULL, "
        sql = sql & vbCrLf & "[Indirizzo] nvarchar (255) NULL, "
        sql = sql & vbCrLf & "[Città] nvarchar (255) NULL, "
        sql = sql & vbCrLf & "[StatoOProvincia] nvarchar (2) NULL, "
        sql = sql & vbCrLf & "[CAP] nvarchar (5) NULL, "
        sql = sql & vbCrLf & "[idBancaSbf] int null,"
        sql = sql & vbCrLf & "[NumeroDistinta] int NULL, "
        sql = sql & vbCrLf & "[dataDistinta] smalldatetime NULL, "
        sql = sql & vbCrLf & "[MioABI] char (5) NULL, "
        sql = sql & vbCrLf & "[MioCAB] char (5) NULL, "
        sql = sql & vbCrLf & "[MioCCORRENTE] nvarchar (12) NULL, "
        sql = sql & vbCrLf & "[Miocin] char (1) NULL, "
        sql = sql & vbCrLf & "[CodiceSia] nvarchar (5) NULL, "
        sql = sql & vbCrLf & "[NumeroRiba] int NULL, "
        sql = sql & vbCrLf & "[IdFornitore] int NULL, "
        sql = sql & vbCrLf & "[DataFattura] smalldatetime NULL, "
        sql = sql & vbCrLf & "[DataScadenza] smalldatetime NULL, "
        sql = sql & vbCrLf & "[ImportoRiba] money NULL, "
        sql = sql & vbCrLf & "[ABI] char (5) NULL, "
        sql = sql & vbCrLf & "[CAB] char (5) NULL, "
        sql = sql & vbCrLf & "[CCORRENTE] nvarchar (12) NULL, "
        sql = sql & vbCrLf & "[Cin] char (1) NULL, "
        sql = sql & vbCrLf & "[Banca] nvarchar (100) NULL, "
        sql = sql & vbCrLf & "[NFatture] nvarchar (500) NULL"
        sql = sql & vbCrLf & ")"
        EseguiSqlCommTmp(sql)
        ' The inner join drops any RibaDistinte row whose IdFornitore has no matching contatti
        ' row, so such a row never reaches the print table.
        sql = "SELECT     "
        sql = sql & vbCrLf & " contatti.NomeSocietà, "
        sql = sql & vbCrLf & " contatti.Indirizzo, "
        sql = sql & vbCrLf & " contatti.Città, "
        sql = sql & vbCrLf & " contatti.StatoOProvincia, "
        sql = sql & vbCrLf & " contatti.CAP, "
        sql = sql & vbCrLf & " RibaDistinte.IdNum, "
        sql = sql & vbCrLf & " RibaDistinte.NumeroDistinta, "
        sql = sql & vbCrLf & " RibaDistinte.dataDistinta, "
        sql = sql & vbCrLf & " RibaDistinte.MioABI, "
        sql = sql & vbCrLf & " RibaDistinte.MioCAB,"
        sql = sql & vbCrLf & " RibaDistinte.MioCCORRENTE, "
        sql = sql & vbCrLf & " RibaDistinte.Miocin, "
        sql = sql & vbCrLf & " RibaDistinte.CodiceSia, "
        sql = sql & vbCrLf & " RibaDistinte.NumeroRiba, "
        sql = sql & vbCrLf & " RibaDistinte.idBancaSbf,"
        sql = sql & vbCrLf & " RibaDistinte.IdFornitore,"
        sql = sql & vbCrLf & " RibaDistinte.NumeroFattura, "
        sql = sql & vbCrLf & " RibaDistinte.DataFattura, "
        sql = sql & vbCrLf & " RibaDistinte.DataScadenza, "
        sql = sql & vbCrLf & " RibaDistinte.ImportoRiba, "
        sql = sql & vbCrLf & " RibaDistinte.ABI,"
        sql = sql & vbCrLf & " RibaDistinte.Cab , "
        sql = sql & vbCrLf & " RibaDistinte.CCorrente, "
        sql = sql & vbCrLf & " RibaDistinte.Cin, "
        sql = sql & vbCrLf & " RibaDistinte.Banca, "
        sql = sql & vbCrLf & " RibaDistinte.NFatture"
        sql = sql & vbCrLf & " FROM         "
        sql = sql & vbCrLf & " RibaDistinte "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " contatti ON RibaDistinte.IdFornitore = contatti.IdContatto"
        ' NumeroDistinta is a Double inserted as text. A whole value such as 12 produces "= 12".
        sql = sql & vbCrLf & " Where RibaDistinte.NumeroDistinta = " & NumeroDistinta
        ' Sorting by IdNum makes the print rows follow the order in which the distinta records
        ' were stored.
        sql = sql & vbCrLf & " order by RibaDistinte.IdNum"
        ' From here any error jumps to L1, which resumes at L0. The copy loop stops, but rows
        ' already saved with Update stay in the print table.
        On Error GoTo L1
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        With rrcd1
            .Open("DistintaStampa" & NomePc, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do Until rrcd0.EOF
                .AddNew()
                .Fields("idFornitore").Value = rrcd0.Fields("idFornitore").Value
                ' The company name comes from F_RagioneSociale for the supplier id just copied,
                ' not from the joined contatti.NomeSocietà.
                .Fields("nomesocietà").Value = F_RagioneSociale(.Fields("idFornitore").Value)
                .Fields("Indirizzo").Value = rrcd0.Fields("Indirizzo").Value
                .Fields("città").Value = rrcd0.Fields("città").Value
                .Fields("statooprovincia").Value = rrcd0.Fields("statooprovincia").Value
                .Fields("cap").Value = rrcd0.Fields("cap").Value
                .Fields("NumeroDistinta").Value = rrcd0.Fields("NumeroDistinta").Value
                .Fields("DataDistinta").Value = rrcd0.Fields("DataDistinta").Value
                ' Only the company's own bank codes are zero-padded to fixed width. A numeric ABI
                ' of 1234 is stored as "01234", and MioCCorrente is padded to 12 digits. The
                ' counterpart ABI, CAB and account below are copied unchanged.
                .Fields("MioABI").Value = Format(rrcd0.Fields("MioABI").Value, "00000")
                .Fields("MioCAB").Value = Format(rrcd0.Fields("MioCAB").Value, "00000")
                .Fields("MioCCorrente").Value = Format(rrcd0.Fields("MioCCorrente").Value, "000000000000")
                .Fields("Miocin").Value = rrcd0.Fields("Miocin").Value
                .Fields("CodiceSia").Value = rrcd0.Fields("CodiceSia").Value
                .Fields("idBancaSbf").Value = rrcd0.Fields("idBancaSbf").Value
                .Fields("NumeroRiba").Value = rrcd0.Fields("NumeroRiba").Value
                .Fields("NFatture").Value = rrcd0.Fields("NFatture").Value
                .Fields("DataFattura").Value = rrcd0.Fields("DataFattura").Value
                .Fields("DataScadenza").Value = rrcd0.Fields("DataScadenza").Value
                .Fields("ImportoRiba").Value = rrcd0.Fields("ImportoRiba").Value
                .Fields("Abi").Value = rrcd0.Fields("Abi").Value
                .Fields("Cab").Value = rrcd0.Fields("Cab").Value
                .Fields("ccorrente").Value = rrcd0.Fields("ccorrente").Value
                .Fields("Cin").Value = rrcd0.Fields("Cin").Value
                .Fields("Banca").Value = rrcd0.Fields("Banca").Value
                ' Each row is saved right away, so an error later in the loop does not undo
                ' earlier rows.
                .Update()
                rrcd0.MoveNext()
            Loop
        End With
' Both normal completion and the error path end here, so Close_rrcd runs in either case before the
' routine exits.
L0:
        Call Close_rrcd()
        Exit Sub
L1:
        Resume L0

    End Sub

End Module
