' Startup form that creates a new company database on a chosen SQL Server and registers it. Load
' stores the version string and the local computer name, and Shown reads the saved server settings
' into the server box. Button1_Click then checks the server and raises its per-query memory. It
' makes sure the CoGeTelviRaAzienda catalog database exists, creates and seeds the company
' database and writes its row in link_programma. Last, it points the ETS_Odbc user DSN at the new
' database. The flag ApriSql.Errore is shared by the handlers: entering the server box clears it,
' and the company box sends focus back when it is True.
Option Strict Off
Option Explicit On

Friend Class Avvio
	Inherits System.Windows.Forms.Form
	Private Declare Function SQLDataSources Lib "ODBC32.DLL" (ByVal henv As Integer, ByVal fDirection As Short, ByVal szDSN As String, ByVal cbDSNMax As Short, ByRef pcbDSN As Short, ByVal szDescription As String, ByVal cbDescriptionMax As Short, ByRef pcbDescription As Short) As Short
	Private Declare Function SQLAllocEnv Lib "ODBC32.DLL" (ByRef env As Integer) As Short
	''' <summary>
	''' retval holds the GetComputerName result, and compname is the buffer that the API fills.
	''' </summary>
	Dim retval As Integer
	Dim compname As String
	''' <summary>
	''' ANSI entry point: the caller must allocate the buffer and pass its capacity in nSize.
	''' </summary>
	Private Declare Function GetComputerName Lib "kernel32.dll" Alias "GetComputerNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
	''' <summary>
	''' Request codes for SQLConfigDataSourceW. Only ODBC_ADD_DSN and ODBC_CONFIG_DSN are passed in
	''' this form.
	''' </summary>
	Private Enum RequestFlags As UShort

		ODBC_ADD_DSN = 1          ' Add data source

		ODBC_CONFIG_DSN = 2          ' Configure (edit) data source

		ODBC_REMOVE_DSN = 3          ' Remove data source

		ODBC_ADD_SYS_DSN = 4          ' Add system data source

		ODBC_CONFIG_SYS_DSN = 5          ' Configure (edit) system data source

		ODBC_REMOVE_SYS_DSN = 6          ' Remove system data source

		ODBC_REMOVE_DEFAULT_DSN = 7          ' Remove default data source

	End Enum
	''' <summary>
	''' Configures (creates) an ODBC data source.
	''' </summary>
	''' <param name="hwndParent">Handle of parent window.</param>
	''' <param name="fRequest">Request flag; possible values are contained in the <see cref="RequestFlags"/> enumeration.</param>
	''' <param name="lpszDriver">Driver name.</param>
	''' <param name="lpszAttributes">Attributes.</param>
	''' <returns>A boolean value.</returns>
	<System.Runtime.InteropServices.DllImport("ODBCCP32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True)>
	Private Shared Function SQLConfigDataSourceW(ByVal hwndParent As IntPtr, ByVal fRequest As RequestFlags, ByVal lpszDriver As String, ByVal lpszAttributes As String) As Boolean
	End Function

	''' <summary>
	''' Adds a user DSN for the "SQL Server" driver using Windows authentication
	''' (Trusted_Connection=Yes). Each key=value pair ends with a NUL, and the string's own
	''' marshaled terminator closes the list. For example, ("ETS_Odbc", "SRV", "CogeETSRossi") gives
	''' DSN=ETS_Odbc\0Description=Database
	''' Npw\0Trusted_Connection=Yes\0Server=SRV\0Database=CogeETSRossi\0. A False result shows no
	''' message here.
	''' </summary>
	Private Function CreateDSN(ByVal NomeDsn As String, ByVal Server_Name As String, ByVal NomedataB As String) As Boolean
		Dim sName As String = NomeDsn
		Dim sServer As String = Server_Name
		Dim sAttributes As String
		sAttributes = "DSN=" & sName & Convert.ToChar(0)
		sAttributes = sAttributes & "Description=Database Npw" & Convert.ToChar(0)
		sAttributes = sAttributes & "Trusted_Connection=Yes" & Convert.ToChar(0)
		sAttributes = sAttributes & "Server=" & sServer & Convert.ToChar(0)
		sAttributes = sAttributes & "Database=" & NomedataB & Convert.ToChar(0)
		If SQLConfigDataSourceW(IntPtr.Zero, RequestFlags.ODBC_ADD_DSN, "SQL Server", sAttributes) = False Then
		End If
	End Function
	''' <summary>
	''' Same attribute list sent with ODBC_CONFIG_DSN, so a DSN with this name is rewritten with the
	''' new server and database. A False result shows a message box.
	''' </summary>
	Private Function UpdateDSN(ByVal NomeDsn As String, ByVal Server_Name As String, ByVal NomedataB As String) As Boolean
		' Retrieve parameters
		Dim sName As String = NomeDsn
		Dim sServer As String = Server_Name

		' Build attribute string
		Dim sAttributes As String

		sAttributes = "DSN=" & sName & Convert.ToChar(0)
		sAttributes = sAttributes & "Description= Database Npw" & Convert.ToChar(0)
		sAttributes = sAttributes & "Trusted_Connection=Yes" & Convert.ToChar(0)
		sAttributes = sAttributes & "Server=" & sServer & Convert.ToChar(0)
		sAttributes = sAttributes & "Database=" & NomedataB & Convert.ToChar(0)

		If SQLConfigDataSourceW(IntPtr.Zero, RequestFlags.ODBC_CONFIG_DSN, "SQL Server", sAttributes) = False Then
			MessageBox.Show("Failed to update ODBC data source!!")
		End If
	End Function

	Private Sub Avvio_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
		ApriSql.Stringa = Versione
		lblVersion.Text = ApriSql.F_Versione
		' GetComputerName writes into the caller's string, so both buffers are pre-filled with 255
		' spaces.
		ApriSql.NomePc = Space$(255)
		compname = Space(255)

		retval = GetComputerName(compname, 255)

		' The API puts a NUL after the name, and Left up to that NUL drops it and the trailing
		' spaces, so "PC01" & Chr(0) & spaces gives "PC01".
		NomePcOri = Strings.Left(compname, InStr(compname, Chr(0)) - 1)
		ApriSql.NomePc = Strings.Left(compname, InStr(compname, Chr(0)) - 1)
		ApriSql.NomePc = Controlla_stringa(ApriSql.NomePc)
		UserName = Controlla_stringa(ApriSql.NomePc)


	End Sub
	''' <summary>
	''' Reads the server settings and shows Nome_Server in the box. With Resume Next, a failed read
	''' leaves the box showing "Start ".
	''' </summary>
	Private Sub Esegui()
		On Error Resume Next
		ApriSql.Stringa = ApriSql.Leggi_Server
		Nome_SqlServer.Text = ApriSql.Nome_Server
		Nome_SqlServer.Enabled = True
		Exit Sub
ERRORGESTITO:
		MsgBox(Err.Description)
		Resume Next

	End Sub


	''' <summary>
	''' Runs after the form is painted. The "Start " placeholder is refreshed so it shows while the
	''' settings are read. Any error here shows a message and ends the application.
	''' </summary>
	Private Sub Avvio_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

		On Error GoTo ERRORGESTITO
		ApriSql.Stringa = ApriSql.Leggi_Server

		Nome_SqlServer.Text = "Start "
		Nome_SqlServer.Refresh()
		Esegui()
		Exit Sub
ERRORGESTITO:
		MsgBox(Err.Description)
		End

	End Sub

	''' <summary>
	''' If the last server check left Errore True, focus goes back to the server box. Otherwise the
	''' whole company name is selected so typing replaces it.
	''' </summary>
	Private Sub Nome_Az_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Nome_Az.Enter
		With Nome_Az
			If ApriSql.Errore = True Then
				Nome_SqlServer.Focus()
			Else
				.Select(0, Len(.Text))
			End If
		End With
	End Sub

	''' <summary>
	''' Enter (13) or Tab (9) moves focus to the create button. The zero-key branch cancels a
	''' keystroke that was cleared.
	''' </summary>
	Private Sub Nome_Az_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Nome_Az.KeyPress
		Dim KeyAscii As Short = Asc(e.KeyChar)
		If KeyAscii = 13 Or KeyAscii = 9 Then
			Button1.Focus()
		End If
		e.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			e.Handled = True
		End If
	End Sub

	''' <summary>
	''' Enables advanced options so 'min memory per query (KB)' can be set, sets it to 2*1024*1024 =
	''' 2097152 KB, then hides the advanced options again. Finally closes the connection even when
	''' Execute fails.
	''' </summary>
	Private Sub AumentaMemoria()
		Dim cn As ADODB.Connection
		cn = New ADODB.Connection
		Dim MemoriaSql As String
		MemoriaSql = CStr(2 * 1024 * 1024)
		ApriSql.Stringa = ApriSql.Leggi_Server

		cn.Open(ApriSql.ConnServer)
		Try
		sql = "EXEC sys.sp_configure N'show advanced options', N'1'  RECONFIGURE WITH OVERRIDE"
		sql = sql & vbCrLf & " EXEC sys.sp_configure N'min memory per query (KB)', N'" & MemoriaSql & "'"
		sql = sql & vbCrLf & " RECONFIGURE WITH OVERRIDE "
		sql = sql & vbCrLf & " EXEC sys.sp_configure N'show advanced options', N'0'  RECONFIGURE WITH OVERRIDE"
		cn.Execute(sql)
		Finally
		cn.Close()
		End Try
	End Sub


	Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click

		' controllo SqlSever
		Dim p As Integer
		Dim strvalore As String
		Dim MyDate As String
		Dim k As String
		Dim rds As ADODB.Recordset
		' Once the server box has cleared Errore, this stops and refocuses the server name when
		' F_ControllaSql returns False.
		If ApriSql.Errore = ApriSql.F_ControllaSql("SQL Server", Nome_SqlServer.Text, "", "") Then
			Nome_SqlServer.Focus()
			Exit Sub
		End If

		' The picture box is the busy indicator. Refresh forces it to paint because all the work
		' below runs on the UI thread.
		PictureBox2.Visible = True
		PictureBox2.Refresh()

		AumentaMemoria()
		' A True result here means the catalog database is missing, so it is created first.
		ApriSql.Errore = ApriSql.F_ControllaEsisteDb("CoGeTelviRaAzienda")

		If ApriSql.Errore = True Then
			' crea senza controlli azienda
			CreaCoGeAzienda.CreaDBAzienda(ApriSql.Errore)
		End If

		' Spaces become underscores, so company "Rossi Srl" gives database CogeETSRossi_Srl.
		ApriSql.Nome_Db = "CogeETS" & Nome_Az.Text
		ApriSql.Nome_Db = Replace(ApriSql.Nome_Db, " ", "_")

		ApriSql.Errore = ApriSql.F_ControllaEsisteDb(ApriSql.Nome_Db)
		' False means the database already exists, so nothing is created.
		If ApriSql.Errore = False Then
			MsgBox("L'azienda esiste già!!!!")
			Nome_Az.Focus()
			Exit Sub
		Else
			PictureBox2.Refresh()
			CreaDatabase.CreaDB(ApriSql.Nome_Db)
			PictureBox2.Refresh()
			CreaTabelle.Sp_CreaTabelle(ApriSql.Nome_Db)
			PictureBox2.Refresh()
			strvalore = ApriSql.ConnServer
			' "Database=" is appended directly, so ConnServer must already end with a separator.
			strvalore = strvalore & "Database=" & ApriSql.Nome_Db
			cn.Open(strvalore)
			'
			' gestione dei cambiamenti alle date di ogni versione
			' apertura tabella
			With rrcd1
				' Row Id=1 of ContatorePd is added if missing, and then its dates and counters are
				' set to their starting values.
				.Open("SELECT * FROM ContatorePd where Id = 1", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
				If .EOF Then
					.AddNew()
				End If
				rrcd1.Fields("IdDate").Value = "31/12/2020"
				rrcd1.Fields("Descrizione").Value = "Contabilità"
				rrcd1.Fields("IdDataRiepilogativo").Value = "31/12/2020"
				rrcd1.Fields("Liquidazione").Value = 1
				rrcd1.Fields("UltimaPaginaLgg").Value = 0
				rrcd1.Fields("UltimaDataLgg").Value = "31/12/2020" ' alter table
				rrcd1.Fields("UltimoProgrLgg").Value = 0
				rrcd1.Fields("TotaleDare").Value = 0
				rrcd1.Fields("TotaleAvere").Value = 0

				.Update()
				.Close()
			End With

			'sicuramente è la versione minima
			On Error GoTo ERRORGESTITO
			sql = "Update GruppiCogeRiclCee Set IdGruppoc1 = Left(IdGruppoC,2)"
			cn.Execute(sql)
			' passaggio form dal programma installato due o tre sotto ricavo 
			' verifica tabella sottoricavo 
			rds = New ADODB.Recordset

			' For each row, derives the grouping prefixes from idcodice. The search starts at
			' position 3, so the dot after the leading letter is skipped. For "B.09.a", IdGruppoc2
			' is "B.09." and IdGruppoc3 is "B.09.a.". For "B.09", both are "B.09.", because the
			' third search finds "B." and the length check keeps IdGruppoc3 at least as long as
			' IdGruppoc2.
			With rds
				sql = "Select * from GruppiCogeRiclCee"
				.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
				Do While Not .EOF
					p = InStr(3, .Fields("idcodice").Value, ".")
					Select Case p
						Case 0
							k = .Fields("idcodice").Value
						Case Else
							k = Strings.Left(.Fields("idcodice").Value, p)

					End Select
					If Strings.Right(k, 1) <> "." Then
						k = k & "."
					End If
					.Fields("IdGruppoc2").Value = k
					.Update()
					If p > 0 Then
						p = InStr(p, .Fields("idcodice").Value, ".")
					End If
					Select Case p
						Case 0
							k = .Fields("idcodice").Value
						Case Else
							k = Strings.Left(.Fields("idcodice").Value, p)
					End Select

					If Strings.Right(k, 1) <> "." Then
						k = k & "."
					End If
					.Fields("IdGruppoc2").Value = k
					.Update()
					p = p + 1
					' terzo .
					p = InStr(p, .Fields("idcodice").Value, ".")

					Select Case p
						Case 0
							k = .Fields("idcodice").Value
						Case Else
							k = Strings.Left(.Fields("idcodice").Value, p)
					End Select
					If Strings.Right(k, 1) <> "." Then
						k = k & "."
					End If
					If Len(k) < Len(.Fields("IdGruppoc2").Value) Then
						k = .Fields("IdGruppoc2").Value
					End If
					.Fields("IdGruppoc3").Value = k
					.Update()

					.MoveNext()
				Loop
				.Close()
			End With

			' Errors in the tax tables and in the view are ignored, for example when the view
			' already exists, so registration still happens.
			On Error Resume Next
			CreaTabelleAdE()
			CaricaTabelleAdE()

			' View of yearly totals per contact of anagraphic type 4: the sum of Eurodepositi
			' minus Europrelievi and the number of lines posted to groups whose reclassification
			' IdGroup is 'B.09.a'. Only transactions that also carry a line for that contact at
			' the same site are counted.
			sql = "CREATE VIEW AnalizzaSalariAnno AS (Select"
			sql = sql & vbCrLf & "Tipoanagrafica.IdTipoAnagrafica"
			sql = sql & vbCrLf & ", Tipoanagrafica.TipoAnagrafe"
			sql = sql & vbCrLf & ", Tipoanagrafica.IDConto"
			sql = sql & vbCrLf & ", YEAR(P1.DataTransazione) AS Anno"
			sql = sql & vbCrLf & ", P1.IdContatto"
			sql = sql & vbCrLf & ", Contatti.NomeSocietà"
			sql = sql & vbCrLf & ", (Select Sum(Eurodepositi-Europrelievi) from Partitadoppia P2"
			sql = sql & vbCrLf & "INNER JOIN Gruppicoge ON P2.IDGruppo = Gruppicoge.IDGruppo "
			sql = sql & vbCrLf & "INNER JOIN GruppiCogeRiclCee ON Gruppicoge.IDBilCee = GruppiCogeRiclCee.IdNum"
			sql = sql & vbCrLf & "WHERE (GruppiCogeRiclCee.IdGroup = N'B.09.a') "
			sql = sql & vbCrLf & "AND YEAR(P2.DataTransazione)= YEAR(P1.DataTransazione)"
			sql = sql & vbCrLf & "and exists (Select idcontatto from partitadoppia P3"
			sql = sql & vbCrLf & "where Numerotransazione = P2.numeroTransazione "
			sql = sql & vbCrLf & "and idsede = p2.idSede "
			sql = sql & vbCrLf & "and IdContatto= P1.IdContatto) "
			sql = sql & vbCrLf & ") As SalarioANNO"
			sql = sql & vbCrLf & ", (Select Count(Numerotransazione) from Partitadoppia P2"
			sql = sql & vbCrLf & "INNER JOIN Gruppicoge ON P2.IDGruppo = Gruppicoge.IDGruppo "
			sql = sql & vbCrLf & "INNER JOIN GruppiCogeRiclCee ON Gruppicoge.IDBilCee = GruppiCogeRiclCee.IdNum"
			sql = sql & vbCrLf & "WHERE (GruppiCogeRiclCee.IdGroup = N'B.09.a') "
			sql = sql & vbCrLf & "AND YEAR(P2.DataTransazione)= YEAR(P1.DataTransazione)"
			sql = sql & vbCrLf & "and exists (Select idcontatto from partitadoppia P3"
			sql = sql & vbCrLf & "where Numerotransazione = P2.numeroTransazione "
			sql = sql & vbCrLf & "and idsede = p2.idSede "
			sql = sql & vbCrLf & "and IdContatto= P1.IdContatto) "
			sql = sql & vbCrLf & ") As NrSalariANNO"
			sql = sql & vbCrLf & "FROM         Tipoanagrafica INNER JOIN"
			sql = sql & vbCrLf & "                      Contatti ON Tipoanagrafica.IdTipoAnagrafica = Contatti.IdTipoAnagrafica INNER JOIN"
			sql = sql & vbCrLf & "                      partitadoppia P1 ON Contatti.IdContatto = P1.IDContatto "
			sql = sql & vbCrLf & "GROUP BY "
			sql = sql & vbCrLf & "Tipoanagrafica.IdTipoAnagrafica"
			sql = sql & vbCrLf & ", Tipoanagrafica.TipoAnagrafe"
			sql = sql & vbCrLf & ", Tipoanagrafica.IDConto"
			sql = sql & vbCrLf & ", YEAR(P1.DataTransazione)"
			sql = sql & vbCrLf & ", Contatti.NomeSocietà"
			sql = sql & vbCrLf & ", P1.IdContatto"
			sql = sql & vbCrLf & "HAVING (Tipoanagrafica.IdTipoAnagrafica = 4) "
			sql = sql & vbCrLf & ")"
			cn.Execute(sql)

			cn.Close()
			' Switches to the catalog database. The company's row is found by dbname, with quotes
			' doubled in the literal, and is added if missing or overwritten if present.
			MyDate = ApriSql.ConnServer
			MyDate = MyDate & "Database=CoGeTelviRaAzienda"
			cn.Open(MyDate)

			With rrcd1
				.Open("SELECT * FROM link_programma where dbname = '" & Replace(ApriSql.Nome_Db, "'", "''") & "'", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
				If .EOF = True Then
					.AddNew()
				End If
				.Fields("NomeAzienda").Value = Nome_Az.Text
				.Fields("npw_access").Value = "Ets.accdb"
				.Fields("npw_sql").Value = "Ets.accdb"
				.Fields("Nserver").Value = Nome_SqlServer.Text
				.Fields("dbname").Value = ApriSql.Nome_Db
				.Update()
				.Close()
			End With
			cn.Close()


			AccessProcessKill()


			ApriSql.Apri_Sede(ApriSql.Id_Azienda) ' riaprire il database dopo la verifica di access SETUP26.11.05

			Dim NomeDsn As String
			Dim Esiste As Boolean
			Dim Aggiorna As Boolean


			' One fixed DSN name serves all companies, so when IsNt returns False it ends up
			' pointing at the company created most recently.
			NomeDsn = "ETS_Odbc"
			On Error Resume Next
			If IsNt(ApriSql.Nome_Db) = False Then
				On Error Resume Next
				Esiste = CreateDSN(NomeDsn, ApriSql.Nome_Server, ApriSql.Nome_Db)
				Aggiorna = UpdateDSN(NomeDsn, ApriSql.Nome_Server, ApriSql.Nome_Db)
			End If

			Me.Cursor = System.Windows.Forms.Cursors.Default
			RefreshLinks()
			AggiungiClustered()
			cn.Close()
		End If

		' Reached only after the creation branch, because the existing-company case returns
		' earlier.
		PictureBox2.Visible = False
		Label3.Text = "In attesa........... "
		Label3.Refresh()
		Label0.Text = "In attesa........... "
		Label0.Refresh()
		Exit Sub
' Resume Next continues after the failing statement, so one bad row or step does not stop the rest
' of the setup.
ERRORGESTITO:
		MsgBox(Err.Description)
		Resume Next

	End Sub

	''' <summary>
	''' Clearing Errore here sets what the later F_ControllaSql comparisons are checked against.
	''' </summary>
	Private Sub Nome_SqlServer_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Nome_SqlServer.Enter
		ApriSql.Errore = False
		With Nome_SqlServer
			.Select(0, Len(.Text))
		End With
	End Sub

	Private Sub Nome_SqlServer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Nome_SqlServer.KeyPress
		Dim KeyAscii As Short = Asc(e.KeyChar)
		' Enter runs the server check and moves focus to the company box even when the check
		' fails.
		If KeyAscii = 13 Then
			If ApriSql.Errore = ApriSql.F_ControllaSql("SQL Server", Nome_SqlServer.Text, "", "") Then
				MsgBox("Inserire il nome del DB Sql")
			End If
			Nome_Az.Focus()
		End If

		e.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			e.Handled = True
		End If

	End Sub

End Class
