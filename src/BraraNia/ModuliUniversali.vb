' Shared state and helpers for a SQL Server desktop program. The module holds the global ADO
' connections, recordsets and SqlClient connections, and offers helpers that open those
' connections, run SQL text or throw-away stored procedures, and build T-SQL fragments for dates
' and IDENTITY_INSERT. Other helpers clean strings by replacing characters, check and expand typed
' dates, show file dialogs, turn column numbers into letters, and read or write text through a
' shared stream. Most helpers trap errors with On Error and report failure through a Boolean
' result, a message box, or by saving the failed SQL via SalvaInTxtComando. The SqlClient helpers
' need Apri_Cs, Apri_CsF or Apri_CsRs to have run first, and ScriviTxt needs ApriTxtPerScrivere.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization
Module ModuliUniversali

#Region "Dichiarazioni Generali"
    ''' <summary>
    ''' As New creates each ADO connection object, but none is opened here; callers elsewhere must
    ''' open them before the helpers below use them.
    ''' </summary>
    Public cn, cn_master, cn_Aziende, cn_temp, cn_mdb, cnsede, cnn, cn_Synchro, cn_tempMdb As New ADODB.Connection
    Public cmdByRoyalty As New ADODB.Command
    Public cnContatorePd As New ADODB.Connection
    Public prmByRoyalty As ADODB.Parameter
    ''' <summary>
    ''' These SqlConnection variables stay Nothing until Apri_Cs, Apri_CsF or Apri_CsRs assigns and
    ''' opens them.
    ''' </summary>
    Public cs, csf, csRs, cs_Temp As SqlConnection
    Public SqlCmd As New SqlCommand
    Public StringaCs, StringaCsRs As String
    Public FItalia As Boolean
    ''' <summary>
    ''' Initialised by calling FormData when the module loads, which also sets FItalia from the
    ''' current culture's short date pattern.
    ''' </summary>
    Public FormatoData As String = FormData()
    ''' <summary>
    ''' Output slot of NumToDate: the reformatted date on success, an empty string when NumToDate
    ''' returns False.
    ''' </summary>
    Public F_NumToDate As String

    Public N_RigheRset As Long
    Public N_ColRset As Long
    ''' <summary>
    ''' Shared recordsets reused across the program; Close_rrcd closes all of them in one pass.
    ''' </summary>
    Public rrcd0, rrcd1, rrcd2, rrcd3, rrcd4, rrcd5, rrcd6, rrcd7, rrcd8, rrcd9, rrcd10, rrcd11, rrcd12, rrcd13, rrcd14, rrcd15, rrcd16 As New ADODB.Recordset
    Public rrcd20, rrcd21, rrcd22, rrcd23, rrcd24, rrcd25, rrcd30 As New ADODB.Recordset
    Public Stringa_elimina As String
    Public Risposta As String
    Public SVal As Integer
    Public TblInput, tblinput1, TblInput2, TblInput3, TblOutput, Tbloutput1, Tbloutput2, Tbloutput3, TabellaInput As String
    Public Versione As String
    Public StrVersioneProgramma, StrNomeLicenza As String
#End Region
    ''' <summary>
    ''' LS chooses the cursor: True opens a keyset cursor, False leaves the provider to choose; both
    ''' use pessimistic locking. rr is a reference, so the caller's recordset object is the one
    ''' opened. Any error returns False with rr left closed.
    ''' </summary>
    Public Function OpenRSet(ByVal rr As ADODB.Recordset, ByVal Stri As String, ByVal ConnC As ADODB.Connection, ByVal LS As Boolean) As Boolean
        OpenRSet = False
        On Error GoTo L0
        If LS = True Then
            rr.Open(Stri, ConnC, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Else
            rr.Open(Stri, ConnC, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockPessimistic)
        End If
        Return True
L0:
        Exit Function
    End Function
    ''' <summary>
    ''' Closes any earlier cs_Temp and cs, then opens both again with Windows authentication:
    ''' cs_Temp on the local server's temp database and cs on Nome_Server/Nome_Db. If the first open
    ''' fails, the second is never tried and the result is False.
    ''' </summary>
    Public Function Apri_Cs() As Boolean
        Apri_Cs = False
        On Error GoTo L0

        If Not IsNt(cs_Temp) Then
            cs_Temp.Close()
        End If

        If Not IsNt(cs) Then

            cs.Close()

        End If

        StringaCs = "Server=" & Nome_ServerLocal & ";database=CoGeDatiTemp" & ";Trusted_Connection = yes"
        cs_Temp = New SqlClient.SqlConnection(StringaCs)
        cs_Temp.Open()
        ' StringaCs is overwritten here, so after a successful call it holds the main database
        ' string, not the temp one.
        StringaCs = "Server=" & Nome_Server & ";database=" & Nome_Db & ";Trusted_Connection = yes"
        cs = New SqlClient.SqlConnection(StringaCs)
        cs.Open()
        Apri_Cs = True
        Exit Function
L0:
        Exit Function
    End Function
    ''' <summary>
    ''' Reopens csf against the same server and database as cs; EseguiSqlComm runs its commands on
    ''' csf, so this must succeed before that helper is used.
    ''' </summary>
    Public Function Apri_CsF() As Boolean
        Apri_CsF = False
        On Error GoTo L0
        If Not IsNt(csf) Then
            csf.Close()
        End If
        StringaCs = "Server=" & Nome_Server & ";database=" & Nome_Db & ";Trusted_Connection = yes"
        csf = New SqlClient.SqlConnection(StringaCs)
        csf.Open()
        Apri_CsF = True
        Exit Function
L0:
        Apri_CsF = False
        Exit Function
    End Function
    Public Function Apri_CsRs() As Boolean
        ' The builder parses and normalises the string, and the result is stored in StringaCsRs so
        ' other code can reuse the exact connection string.
        Dim ss As New SqlClient.SqlConnectionStringBuilder()
        ss.ConnectionString = "Server=" & Nome_Server & ";database=" & Nome_Db & ";Integrated Security=SSPI;Trusted_Connection = yes"
        ss.AsynchronousProcessing = False
        StringaCsRs = ss.ConnectionString
        Apri_CsRs = False
        ' Resume Next lets the Close fail harmlessly when csRs is still Nothing on the first call.
        On Error Resume Next
        csRs.Close()
        On Error GoTo L0
        csRs = New SqlClient.SqlConnection(StringaCsRs)

        csRs.Open()
        Apri_CsRs = True
        Exit Function
L0:
        Exit Function
    End Function
    ''' <summary>
    ''' Errors are ignored, so a connection that was never created does not stop the other from
    ''' closing; the function never sets its result, so it returns False in every case.
    ''' </summary>
    Public Function Close_Cs() As Boolean
        On Error Resume Next
        cs.Close()
        cs_Temp.Close()
    End Function
    ''' <summary>
    ''' Runs Genera_sp and opens cs, then asks cn whether partitadoppia has any row with a null
    ''' datafattura. Only if one exists does it run Sp_DataFattura and then Sp_DataFattura2 on cs,
    ''' in that order. Any error ends the sub silently.
    ''' </summary>
    Public Sub E_UpdateDataFattura()
        On Error GoTo L0
        Genera_sp()
        Dim rs_contab As New ADODB.Recordset
        Dim cmd_temp As New System.Data.SqlClient.SqlCommand
        Dim Cmd_temp1 As New System.Data.SqlClient.SqlCommand
        Apri_Cs()
        With rs_contab
            .Open("Select datafattura from partitadoppia where datafattura is null", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            ' On this early return the cs.Close at the end is skipped, so cs stays open.
            If .EOF Then
                .Close()
                Exit Sub
            Else
                .Close()
            End If
            ' Only the procedure name is passed, as command text; SQL Server runs a batch that is
            ' just a procedure name as an EXEC of that procedure.
            cmd_temp = New SqlClient.SqlCommand("Sp_DataFattura", cs)
            Cmd_temp1 = New SqlClient.SqlCommand("Sp_DataFattura2", cs)
            cmd_temp.ExecuteNonQuery()
            Cmd_temp1.ExecuteNonQuery()
        End With
        rs_contab = Nothing
        cs.Close()
        Exit Sub
L0:
        Exit Sub
    End Sub
    ''' <summary>
    ''' Executes on csf, so Apri_CsF must have opened it. A failure is not raised to the caller: the
    ''' SQL text is written to the query file instead.
    ''' </summary>
    Public Sub EseguiSqlComm(ByVal Stringa As String)
        On Error GoTo L0
        Dim cmd As SqlClient.SqlCommand
        cmd = New SqlClient.SqlCommand(Stringa, csf)
        cmd.ExecuteNonQuery()
        Exit Sub
L0:
        SalvaInTxtComando(Stringa)
    End Sub
    ''' <summary>
    ''' Same contract as EseguiSqlComm, but the statement runs through the ADO connection cn_temp.
    ''' </summary>
    Public Sub EseguiSqlCommTmp(ByVal Stringa As String)
        On Error GoTo L0
        cn_temp.Execute(Stringa)
        Exit Sub
L0:
        SalvaInTxtComando(Stringa)
    End Sub
    ''' <summary>
    ''' Shows a dialog limited to .bak files. OK returns True and puts the chosen path in Filename;
    ''' Cancel or any error returns False and leaves Filename as it was.
    ''' </summary>
    Public Function LoadBakControl(ByRef CD As OpenFileDialog, ByRef Filename As String) As Boolean
        Dim msg As String, styl As String, hlp As String, cntxt As String, response As String, Mystring As String
        Dim iFile As Short
        On Error Resume Next
        On Error GoTo L0
        CD.Filter = "Sql files|*.Bak"
        CD.FilterIndex = 2
        CD.DefaultExt = "Bak"
        CD.FileName = "*.Bak"
        On Error GoTo L0

        If CD.ShowDialog = DialogResult.OK Then
            Filename = CD.FileName
            FileClose(iFile)
            Return True
        End If
L0:
        Return False
    End Function
    ''' <summary>
    ''' Word .doc picker. OK gives True plus the path in Filename; Cancel or an error gives False.
    ''' </summary>
    Public Function LoadDocControl(ByRef TB As Control, ByRef CD As OpenFileDialog, ByRef Filename As String) As Boolean
        Dim msg As String, styl As String, hlp As String, cntxt As String, response As String, Mystring As String
        Dim iFile As Short
        On Error Resume Next
        CD.Filter = "doc files|*.doc"
        CD.FilterIndex = 1
        CD.DefaultExt = "doc"
        CD.FileName = ""
        CD.DefaultExt = "doc"
        msg = "Selezionare la struttura"
        styl = 16 + 3
        On Error GoTo L0

        If CD.ShowDialog() <> DialogResult.OK Then Return False
        Filename = CD.FileName
        Return True
L0:
        Return False
    End Function
    ''' <summary>
    ''' Same flow as LoadDocControl, but the filter shows only .xlsx files.
    ''' </summary>
    Public Function LoadXlsControl(ByRef TB As Control, ByRef CD As OpenFileDialog, ByRef Filename As String) As Boolean
        Dim msg As String, styl As String, hlp As String, cntxt As String, response As String, Mystring As String
        Dim iFile As Short
        On Error Resume Next
        CD.Filter = "Xls files|*.xlsx"
        CD.FilterIndex = 1
        CD.DefaultExt = "Xls"
        CD.FileName = ""
        CD.DefaultExt = "Xls"
        msg = "Selezionare la struttura"
        styl = 16 + 3
        On Error GoTo L0

        If CD.ShowDialog() <> DialogResult.OK Then Return False
        Filename = CD.FileName
        Return True
L0:
        Return False
    End Function
    ''' <summary>
    ''' LeggiDirectory gets Filename before the dialog opens, so the caller's variable may change
    ''' even when the user cancels.
    ''' </summary>
    Public Function LoadTxtControl(ByRef TB As Control, ByRef CD As OpenFileDialog, ByRef Filename As String) As Boolean
        Dim msg As String, styl As String, hlp As String, cntxt As String, response As String, Mystring As String
        Dim iFile As Short
        LeggiDirectory(Filename)
        On Error Resume Next
        On Error GoTo L0
        CD.Filter = "Text files|*.Txt"
        CD.FilterIndex = 2
        CD.DefaultExt = "Txt"
        CD.FileName = "*.Txt"
        ' TypeName returns the runtime type name of TB; only a control whose type is named Text
        ' gets the extra filter entry and FilterIndex 3.
        If TypeName(TB) = "Text" Then

            CD.Filter = CD.Filter & "|Text files|*.Txt"
            CD.FilterIndex = 3
            CD.DefaultExt = "Txt"
        End If
        On Error GoTo L0

        If CD.ShowDialog() <> DialogResult.OK Then Return False
        Filename = CD.FileName
        Return True
L0:
        Return False
    End Function
    ''' <summary>
    ''' Same pattern as LoadTxtControl for .mdb files; the extra filter entry is added only when
    ''' TB's type name is Acces.
    ''' </summary>
    Public Function LoadMdbControl(ByRef TB As Control, ByRef CD As OpenFileDialog, ByRef Filename As String) As Boolean
        Dim msg As String, styl As String, hlp As String, cntxt As String, response As String, Mystring As String
        Dim iFile As Short
        LeggiDirectory(Filename)
        On Error Resume Next
        On Error GoTo L0
        CD.Filter = "Acces files|*.mdb"
        CD.FilterIndex = 2
        CD.DefaultExt = "mdb"
        CD.FileName = "*.mdb"
        If TypeName(TB) = "Acces" Then

            CD.Filter = CD.Filter & "|Acces files|*.mdb"
            CD.FilterIndex = 3
            CD.DefaultExt = "mdb"
        End If
        On Error GoTo L0

        If CD.ShowDialog() <> DialogResult.OK Then Return False
        Filename = CD.FileName
        Return True
L0:
        Return False
    End Function
    ''' <summary>
    ''' Starts the dialog under a fixed coge\cogedati folder on the drive of NomeFileOrigine. For
    ''' example, a NomeFileOrigine beginning with D gives D:\coge\cogedati\*.zip.
    ''' </summary>
    Public Function LoadzipControl(ByRef TB As Control, ByRef CD As OpenFileDialog, ByRef Filename As String) As Boolean
        Dim msg As String, styl As String, hlp As String, cntxt As String, response As String, Mystring As String
        Dim iFile As Short
        LeggiDirectory(NomeFileOrigine)
        On Error Resume Next
        CD.Filter = "Zip files|*.zip"
        CD.FilterIndex = 2
        CD.DefaultExt = "zip"
        CD.FileName = Mid(NomeFileOrigine, 1, 1) & ":\coge\cogedati\*.zip"
        If TypeName(TB) = "Zip" Then

            CD.Filter = CD.Filter & "|Acces files|*.zip"
            CD.FilterIndex = 2
            CD.DefaultExt = "zip"
        End If
        On Error GoTo L0

        If CD.ShowDialog() <> DialogResult.OK Then Return False
        Filename = CD.FileName
        Return True
L0:
        Return False
    End Function
    ''' <summary>
    ''' Builds a T-SQL CONVERT(DATETIME, 'y-m-d', 102) fragment with leading and trailing spaces so
    ''' it can be concatenated straight into a WHERE clause. Month and day are not zero-padded, so
    ''' month 3 day 5 comes out as -3-5. A value that cannot convert to Date raises an exception to
    ''' the caller.
    ''' </summary>
    Public Function StringaData(ByRef DataRicevuta As Object) As String
        Dim data As Date = DataRicevuta
        Return " CONVERT(DATETIME, '" & Year(data) & "-" & Month(data) & "-" & DateAndTime.Day(data) & "', 102)  "
    End Function
    ''' <summary>
    ''' Campo is a column expression inserted verbatim. Style 112 formats as yyyymmdd, and the
    ''' nchar(6) target keeps only the first six characters, yyyymm.
    ''' </summary>
    Public Function StringaDataAAMM(ByRef Campo As Object) As String
        Return "  CONVERT(nchar(6)," & Campo & ", 112)"
    End Function
    ''' <summary>
    ''' Same as StringaDataAAMM, but nchar(4) truncates the yyyymmdd text to the year only.
    ''' </summary>
    Public Function StringaDataAA(ByRef Campo As Object) As String
        Return "  CONVERT(nchar(4)," & Campo & ", 112)"
    End Function
    ''' <summary>
    ''' DateSerial with day + 1 lets month and year roll over: day 31 of month 12 becomes day 1 of
    ''' month 1 of the next year before the fragment is built.
    ''' </summary>
    Public Function MinoreStringaData(ByRef DataRicevuta As Object) As String
        Dim DataMinore As Date = DateSerial(Year(DataRicevuta), Month(DataRicevuta), DateAndTime.Day(DataRicevuta) + 1)
        Return " CONVERT(DATETIME, '" & Year(DataMinore) & "-" & Month(DataMinore) & "-" & DateAndTime.Day(DataMinore) & "', 102)  "
    End Function
    ''' <summary>
    ''' Day - 1 through DateSerial rolls backwards: day 1 of month 3 becomes day 0 of March, which
    ''' is the last day of February, so leap years come out right.
    ''' </summary>
    Public Function MaggioreStringaData(ByRef DataRicevuta As Object) As String
        Dim DataMaggiore As Date = DateSerial(Year(DataRicevuta), Month(DataRicevuta), DateAndTime.Day(DataRicevuta) - 1)
        Return " CONVERT(DATETIME, '" & Year(DataMaggiore) & "-" & Month(DataMaggiore) & "-" & DateAndTime.Day(DataMaggiore) & "', 102)  "
    End Function
    ''' <summary>
    ''' Identical to StringaData except the quotes are doubled, so the fragment can sit inside
    ''' another single-quoted SQL string, such as dynamic SQL text.
    ''' </summary>
    Public Function StringaData1(ByRef DataRicevuta As Object) As String
        Dim data As Date = DataRicevuta
        Return " CONVERT(DATETIME, ''" & Year(data) & "-" & Month(data) & "-" & DateAndTime.Day(data) & "'', 102)  "
    End Function
    ''' <summary>
    ''' Turns IDENTITY_INSERT off on cn; errors are swallowed. SQL Server lets only one table per
    ''' session have IDENTITY_INSERT on, so this must run before Accendi is called for a different
    ''' table on the same connection. Uses the shared sql variable, which keeps this statement
    ''' afterwards.
    ''' </summary>
    Public Sub Spegni(ByRef Nome_DBase As String, ByRef Nome As String)
        On Error GoTo L0
        sql = "SET IDENTITY_INSERT  [" & Nome_DBase & "].[dbo].[" & Nome & "] OFF"
        cn.Execute(sql)
        Exit Sub

L0:
        Exit Sub
    End Sub
    ''' <summary>
    ''' Turns IDENTITY_INSERT on so explicit values can be inserted into the identity column; on
    ''' failure it shows the error together with the statement.
    ''' </summary>
    Public Sub Accendi(ByRef Nome_DBase As String, ByRef Nome As String)

        On Error GoTo L0
        sql = "SET IDENTITY_INSERT  [" & Nome_DBase & "].[dbo].[" & Nome & "] ON"
        cn.Execute(sql)
        Exit Sub
L0:
        MsgBox(Err.Description & vbCrLf & sql)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Same as Accendi but on cn_Synchro; pair it with Spegni_Synchro on the same connection.
    ''' </summary>
    Public Sub Accendi_Synchro(ByRef Nome_DBase As String, ByRef Nome As String)

        On Error GoTo L0
        sql = "SET IDENTITY_INSERT  [" & Nome_DBase & "].[dbo].[" & Nome & "] ON"
        cn_Synchro.Execute(sql)
        Exit Sub
L0:
        MsgBox(Err.Description & vbCrLf & sql)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Counterpart of Accendi_Synchro, and unlike Spegni it reports errors in a message box.
    ''' </summary>
    Public Sub Spegni_Synchro(ByRef Nome_DBase As String, ByRef Nome As String)
        On Error GoTo L0
        sql = "SET IDENTITY_INSERT  [" & Nome_DBase & "].[dbo].[" & Nome & "] OFF"
        cn_Synchro.Execute(sql)
        Exit Sub
L0:
        MsgBox(Err.Description & vbCrLf & sql)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Wraps Comando in a temporary stored procedure, runs it on cn_Synchro, then drops it. Returns
    ''' True only if the procedure ran. Each failure shows the error and saves Comando to the query
    ''' file; the first two failures resume at L0 to run the procedure again, and the third goes to
    ''' L1, which drops the procedure and returns False.
    ''' </summary>
    Public Function F_EseguiSpExport(ByRef Comando As String) As Boolean
        Dim cont As Int16 = 0
        F_EseguiSpExport = False

        Dim s As String
        On Error Resume Next


        ' The NomePc suffix gives each machine name its own procedure name. The first DROP runs
        ' under Resume Next, so a missing procedure does not stop the run.
        s = vbCrLf & " DROP PROCEDURE Sp_ExpTabella" & NomePc & vbCrLf
        cn_Synchro.Execute(s)
        On Error GoTo L3
        s = vbCrLf
        s = s & "CREATE PROCEDURE [Sp_ExpTabella" & NomePc & "]" & vbCrLf
        s = s & "AS " & vbCrLf
        s = s & "BEGIN " & vbCrLf
        s = s & Comando & vbCrLf
        s = s & "End " & vbCrLf
        ' CREATE PROCEDURE must be the only statement in its batch, which is why the DROP and the
        ' CREATE are sent as separate Execute calls.
        cn_Synchro.Execute(s)
        On Error GoTo L0
' A successful CREATE falls through to here. A retry also comes here, so retries re-run the EXEC
' but never the CREATE.
L0:

        On Error GoTo L3
        cn_Synchro.Execute("Sp_ExpTabella" & NomePc)
        F_EseguiSpExport = True

' Reached after success by falling through and after the third failure by Resume; the cleanup DROP
' ignores its own errors.
L1:
        On Error Resume Next
        s = vbCrLf & " DROP PROCEDURE Sp_ExpTabella" & NomePc & vbCrLf
        cn_Synchro.Execute(s)
        Exit Function
L3:
        F_EseguiSpExport = False
        cont = cont + 1
        MsgBox(Err.Description)
        SalvaInTxtComando(Comando)
        If cont < 3 Then Resume L0
        Resume L1
        F_EseguiSpExport = False
        MsgBox(Err.Description)
        SalvaInTxtComando(Comando)
        GoTo L1
    End Function
    ''' <summary>
    ''' Returns the IDENTITY_INSERT ON statement plus a line break instead of running it, so callers
    ''' can prepend it to a batch such as the Comando passed to F_EseguiSpExport.
    ''' </summary>
    Public Function F_Accendi(ByRef Nome_DBase As String, ByRef Nome As String) As String
        Dim s1, s As String
        On Error GoTo L0
        s = "SET IDENTITY_INSERT  [" & Nome_DBase & "].[dbo].[" & Nome & "] ON"
        s1 = s & vbCrLf
        Return s1

L0:
        MsgBox(Err.Description & vbCrLf & sql)
        Exit Function
    End Function
    ''' <summary>
    ''' Text counterpart of Spegni: it returns the OFF statement with a trailing line break for
    ''' concatenation into a batch.
    ''' </summary>
    Public Function F_Spegni(ByRef Nome_DBase As String, ByRef Nome As String) As String
        Dim s As String
        Dim s1 As String
        On Error GoTo L0
        s = "SET IDENTITY_INSERT  [" & Nome_DBase & "].[dbo].[" & Nome & "] OFF"
        s1 = s & vbCrLf
        Return s1

L0:
        MsgBox(Err.Description & vbCrLf & sql)
        Exit Function
    End Function
#Region "modulo controlla"

    ''' <summary>
    ''' Turns punctuation into the SQL LIKE wildcard %, so for example A.B-C becomes A%B%C and also
    ''' matches AxByC. The parameter is ByRef, so the caller's variable is rewritten too.
    ''' F_DoubleString relies on this for its duplicate search.
    ''' </summary>
    Public Function Controlla_Likestringa(ByRef Stringa As String) As String
        Stringa = Replace(Stringa, "/", "%")
        Stringa = Replace(Stringa, "\", "%")
        Stringa = Replace(Stringa, ",", "%")
        Stringa = Replace(Stringa, ".", "%")
        Stringa = Replace(Stringa, "@", "%")
        Stringa = Replace(Stringa, "'", "%")
        Stringa = Replace(Stringa, "&", "%")
        Stringa = Replace(Stringa, "@", "%")
        Stringa = Replace(Stringa, "'", "%")
        Stringa = Replace(Stringa, """", "%")
        Stringa = Replace(Stringa, "-", "%")
        Stringa = Replace(Stringa, "+", "%")
        Stringa = Replace(Stringa, "%", "%")
        Stringa = Replace(Stringa, "!", "%")
        Stringa = Replace(Stringa, "=", "%")
        Stringa = Replace(Stringa, "?", "%")
        Stringa = Replace(Stringa, "^", "%")
        Stringa = Replace(Stringa, "$", "%")
        Stringa = Replace(Stringa, "#", "%")
        Stringa = Replace(Stringa, "(", "%")
        Stringa = Replace(Stringa, ")", "%")
        Stringa = Replace(Stringa, "[", "%")
        Stringa = Replace(Stringa, "]", "%")
        Stringa = Replace(Stringa, "*", "%")
        Return Stringa
    End Function
    ''' <summary>
    ''' Swaps single quotes for backticks so the text no longer ends a SQL string literal. The
    ''' argument itself is not changed.
    ''' </summary>
    Public Function Apostrofo(ByRef Stringa As String) As String
        Return Replace(Stringa, "'", "`")
    End Function


    ''' <summary>
    ''' First removes every space, so the later space-to-underscore line finds none; then maps
    ''' punctuation to underscores. Example: a b/c.d becomes ab_c_d. The caller's variable is
    ''' changed through ByRef.
    ''' </summary>
    Public Function Controlla_stringa(ByRef Stringa As String) As String

        Stringa = Replace(Stringa, " ", "")
        Stringa = Replace(Stringa, "/", "_")
        Stringa = Replace(Stringa, "\", "_")
        Stringa = Replace(Stringa, " ", "_")
        Stringa = Replace(Stringa, ".", "_")
        Stringa = Replace(Stringa, "&", "_")
        Stringa = Replace(Stringa, ":", "_")
        Stringa = Replace(Stringa, "@", "_")
        Stringa = Replace(Stringa, "'", "_")
        Stringa = Replace(Stringa, """", "_")
        Stringa = Replace(Stringa, "-", "_")
        Stringa = Replace(Stringa, "+", "_")
        Stringa = Replace(Stringa, "%", "_")
        Stringa = Replace(Stringa, "!", "_")
        Stringa = Replace(Stringa, "=", "_")
        Stringa = Replace(Stringa, "?", "_")
        Stringa = Replace(Stringa, "^", "_")
        Stringa = Replace(Stringa, "$", "_")
        Stringa = Replace(Stringa, "#", "_")
        Stringa = Replace(Stringa, "(", "_")
        Stringa = Replace(Stringa, ")", "_")
        Stringa = Replace(Stringa, "[", "_")
        Stringa = Replace(Stringa, "]", "_")
        Stringa = Replace(Stringa, "*", "_")
        Return Stringa
    End Function

    ''' <summary>
    ''' Stringa is ByVal here, so the caller's value is untouched. Single quotes become backticks
    ''' before the later quote-to-space line runs, so they end up as backticks; the other listed
    ''' symbols become spaces.
    ''' </summary>
    Public Function Controlla_stringa_spazio(Stringa As String) As String
        Controlla_stringa_spazio = Stringa
        Stringa = Replace(Stringa, " ", " ")
        Stringa = Replace(Stringa, "/", " ")
        Stringa = Replace(Stringa, "\", " ")
        Stringa = Replace(Stringa, "'", "`")
        Stringa = Replace(Stringa, "&", " ")
        Stringa = Replace(Stringa, "@", " ")
        Stringa = Replace(Stringa, "'", " ")
        Stringa = Replace(Stringa, """", " ")
        Stringa = Replace(Stringa, "-", " ")
        Stringa = Replace(Stringa, "+", " ")
        Stringa = Replace(Stringa, " ", " ")
        Stringa = Replace(Stringa, "!", " ")
        Stringa = Replace(Stringa, "=", " ")
        Stringa = Replace(Stringa, "?", " ")
        Stringa = Replace(Stringa, "^", " ")
        Stringa = Replace(Stringa, "°", " ")
        Stringa = Replace(Stringa, "$", " ")
        Stringa = Replace(Stringa, "#", " ")
        Stringa = Replace(Stringa, "(", " ")
        Stringa = Replace(Stringa, ")", " ")
        Stringa = Replace(Stringa, "[", " ")
        Stringa = Replace(Stringa, "]", " ")
        Stringa = Replace(Stringa, "*", " ")
        Controlla_stringa_spazio = Stringa
    End Function

    ''' <summary>
    ''' Unlike Controlla_stringa, this keeps spaces, dots, commas, colons, hyphens and plus signs,
    ''' and it drops double quotes entirely instead of replacing them; other listed symbols become
    ''' underscores.
    ''' </summary>
    Public Function Controlla_stringa_S(ByRef Stringa As String) As String

        Stringa = Replace(Stringa, "/", "_")
        Stringa = Replace(Stringa, "\", "_")
        Stringa = Replace(Stringa, "&", "_")
        Stringa = Replace(Stringa, "@", "_")
        Stringa = Replace(Stringa, "'", "_")
        Stringa = Replace(Stringa, """", "")
        Stringa = Replace(Stringa, "%", "_")
        Stringa = Replace(Stringa, "!", "_")
        Stringa = Replace(Stringa, "=", "_")
        Stringa = Replace(Stringa, "?", "_")
        Stringa = Replace(Stringa, "^", "_")
        Stringa = Replace(Stringa, "$", "_")
        Stringa = Replace(Stringa, "#", "_")
        Stringa = Replace(Stringa, "(", "_")
        Stringa = Replace(Stringa, ")", "_")
        Stringa = Replace(Stringa, "[", "_")
        Stringa = Replace(Stringa, "]", "_")
        Stringa = Replace(Stringa, "*", "_")
        Return Stringa
    End Function
    ''' <summary>
    ''' Star-wildcard twin of Controlla_Likestringa for patterns that use *, such as VB Like; it
    ''' also maps the degree sign. The argument is ByVal, so the caller's string is untouched.
    ''' </summary>
    Public Function Controlla_LikeStar(Stringa As String) As String
        Stringa = Replace(Stringa, "/", "*")
        Stringa = Replace(Stringa, "\", "*")
        Stringa = Replace(Stringa, ",", "*")
        Stringa = Replace(Stringa, ".", "*")
        Stringa = Replace(Stringa, "°", "*")
        Stringa = Replace(Stringa, "@", "*")
        Stringa = Replace(Stringa, "'", "*")
        Stringa = Replace(Stringa, "&", "*")
        Stringa = Replace(Stringa, "@", "*")
        Stringa = Replace(Stringa, "'", "*")
        Stringa = Replace(Stringa, """", "*")
        Stringa = Replace(Stringa, "-", "*")
        Stringa = Replace(Stringa, "+", "*")
        Stringa = Replace(Stringa, "*", "*")
        Stringa = Replace(Stringa, "!", "*")
        Stringa = Replace(Stringa, "=", "*")
        Stringa = Replace(Stringa, "?", "*")
        Stringa = Replace(Stringa, "^", "*")
        Stringa = Replace(Stringa, "$", "*")
        Stringa = Replace(Stringa, "#", "*")
        Stringa = Replace(Stringa, "(", "*")
        Stringa = Replace(Stringa, ")", "*")
        Stringa = Replace(Stringa, "[", "*")
        Stringa = Replace(Stringa, "]", "*")
        Stringa = Replace(Stringa, "*", "*")
        Return Stringa
    End Function

    ''' <summary>
    ''' Doubles single quotes so the text can be placed inside a T-SQL string literal: l'anno
    ''' becomes l''anno. Being ByRef, it also changes the caller's variable, so calling it twice
    ''' doubles the quotes again.
    ''' </summary>
    Public Function Controlla_dati(ByRef Stringa_dato As String) As String

        Stringa_dato = Replace(Stringa_dato, "'", "''")
        Return Stringa_dato

    End Function
#End Region
    ''' <summary>
    ''' Retries Update inline under Resume Next. For the three listed error numbers it loops back to
    ''' L0 with no limit and no delay; any other error has its exception captured before the handler
    ''' is reset, then is thrown to the caller.
    ''' </summary>
    Public Sub Cn_rcd1Update(ByRef rrcdz As ADODB.Recordset)
L0:
        On Error Resume Next
        Err.Clear()
        rrcdz.Update()
        If Err.Number = 0 Then Exit Sub
        If Err.Number = 3260 Then GoTo L0
        If Err.Number = 3197 Then GoTo L0
        If Err.Number = 3218 Then GoTo L0
        Dim ex As Exception = Err.GetException()
        On Error GoTo 0
        Throw ex
    End Sub
    ''' <summary>
    ''' Here errors jump straight to L0, not through the inline checks. The checks after Update show
    ''' a message box only for -2147467259 and otherwise return without raising.
    ''' </summary>
    Public Sub Cn_rrcd1Update(ByRef rrcdz As ADODB.Recordset)
L0:
        On Error GoTo L0
        Err.Clear()
        rrcdz.Update()
        If Err.Number = 0 Then Exit Sub

        If Err.Number = 3260 Then GoTo L0
        If Err.Number = 3197 Then GoTo L0
        If Err.Number = 3218 Then GoTo L0
        If Err.Number = -2147467259 Then MsgBox(Err.Description) Else Exit Sub
    End Sub
    ''' <summary>
    ''' Resets shared data access: closes every shared recordset and the cn_temp, cnsede and
    ''' cnContatorePd connections, rebuilds S_C_sql, closes cs_Temp, reopens csf and recreates
    ''' cmdByRoyalty on cn. Resume Next covers the whole body, so an object that is already closed
    ''' or was never opened is skipped and the later steps still run.
    ''' </summary>
    Public Sub Close_rrcd()
        On Error GoTo L0
        On Error Resume Next
        rrcd0.Close()
        On Error Resume Next
        rrcd1.Close()
        rrcd2.Close()
        rrcd3.Close()
        rrcd4.Close()
        rrcd5.Close()
        rrcd6.Close()
        rrcd7.Close()
        rrcd8.Close()
        rrcd9.Close()
        rrcd10.Close()
        rrcd11.Close()
        rrcd12.Close()
        rrcd13.Close()
        rrcd14.Close()
        rrcd15.Close()
        rrcd16.Close()

        rrcd20.Close()
        rrcd21.Close()
        rrcd22.Close()
        rrcd23.Close()
        rrcd24.Close()
        rrcd25.Close()
        rrcd30.Close()
        cn_temp.Close()
        cnsede.Close()
        cnContatorePd.Close()
        ' S_C_sql is rebuilt from ConnServer plus the current Nome_Db so it follows any change of
        ' database.
        S_C_sql = ConnServer & "DATABase=" & Nome_Db & ";"
        If Not IsNt(cs_Temp) Then
            cs_Temp.Close()
        End If
        Apri_CsF()
        ' A fresh Command drops any parameters left on the old one. Of the three CommandType
        ' assignments only the last, adCmdText, remains, and a CommandTimeout of 0 makes ADO wait
        ' with no time limit.
        cmdByRoyalty = New ADODB.Command
        cmdByRoyalty.ActiveConnection = cn
        cmdByRoyalty.CommandType = ADODB.CommandTypeEnum.adCmdUnknown
        cmdByRoyalty.CommandTimeout = 0
        cmdByRoyalty.CommandType = ADODB.CommandTypeEnum.adCmdStoredProc
        cmdByRoyalty.CommandTimeout = 0
        cmdByRoyalty.CommandType = ADODB.CommandTypeEnum.adCmdText
        cmdByRoyalty.CommandTimeout = 0
        Exit Sub
L0:

    End Sub
    ''' <summary>
    ''' Returns the current culture's short date pattern and sets FItalia from it: a pattern
    ''' starting with dd, as in dd/MM/yyyy, gives True, while M/d/yyyy gives False.
    ''' </summary>
    Public Function FormData() As String
        FItalia = True
        Dim frmt As Globalization.DateTimeFormatInfo = CultureInfo.CurrentCulture.DateTimeFormat
        Dim strDatePattern As String = frmt.ShortDatePattern
        Dim FData As String = strDatePattern
        If Left(strDatePattern, 2) Like "dd" = False Then
            FItalia = False
        Else
            FItalia = True
        End If
        Return FData
    End Function
    ''' <summary>
    ''' Expands Testo with Formatta_d, converts it to a Date and formats it back. For a value with
    ''' no time part, GeneralDate prints only the short date, which is why ParseExact can then read
    ''' it with FormatoData. On success F_NumToDate holds the result and the function returns True;
    ''' any conversion error returns False with F_NumToDate empty.
    ''' </summary>
    Public Function NumToDate(ByVal Testo As String) As Boolean
        Dim DataItaliana As String
        Dim TestoData As Boolean
        NumToDate = False
        F_NumToDate = ""
        Formatta_d(Testo)
        On Error GoTo L0
        DataItaliana = FormatDateTime(Testo, DateFormat.GeneralDate)
        Dim DateTime As DateTime
        TestoData = DateTime.TryParse(DataItaliana, DateTime)
        Dim DateTimeR As DateTime = DateTime.ParseExact(DataItaliana, FormatoData, System.Globalization.CultureInfo.InstalledUICulture)
        F_NumToDate = DateTimeR.ToString(FormatoData)
        Return True
L0:
        Exit Function
    End Function
    ''' <summary>
    ''' Strips slashes and, if the rest is numeric, expands it by length into dd/mm/yyyy, taking the
    ''' missing leading year digits from the current year. Example: 010324 becomes 01/03/ plus the
    ''' current century digits plus 24. Lengths other than 5 to 8 stay as bare digits, and
    ''' non-numeric input becomes 00.
    ''' </summary>
    Public Sub Formatta_d(ByRef vData As String)
        Dim CampoStringa As String
        CampoStringa = vData
        CampoStringa = Replace(CampoStringa, "/", "")
        vData = CampoStringa
        If IsNumeric(vData) = True Then
            If Len(vData) = 5 Then
                vData = Left(vData, 2) & "/" & Mid(vData, 3, 2) & "/" & Left(Year(Today), 3) & (Right(vData, 1))
            End If
            If Len(vData) = 6 Then
                vData = Left(vData, 2) & "/" & Mid(vData, 3, 2) & "/" & Left(Year(Today), 2) & (Right(vData, 2))
            End If
            If Len(vData) = 7 Then
                vData = Left(vData, 2) & "/" & Mid(vData, 3, 2) & "/" & Left(Year(Today), 1) & (Right(vData, 3))
            End If
            If Len(vData) = 8 Then
                vData = Left(vData, 2) & "/" & Mid(vData, 3, 2) & "/" & Right(vData, 4)
            End If
        Else
            vData = "00"
        End If
    End Sub
    ''' <summary>
    ''' Validates a typed date and expands it like Formatta_d. Risultato is False when the day or
    ''' month parts are missing, non-numeric or out of range. EBisestile is True when the culture's
    ''' short date pattern starts with dd, which decides whether the first two digits are the day or
    ''' the month.
    ''' </summary>
    Public Sub Formatta_data(ByRef vData As String, ByRef Risultato As Boolean)
        Dim Mese, Anno, Giorno As Integer
        Dim Resto, AnnoBisestile As Decimal
        Dim EBisestile As Boolean
        Dim frmt As Globalization.DateTimeFormatInfo = CultureInfo.CurrentCulture.DateTimeFormat
        Dim strDatePattern As String = frmt.ShortDatePattern
        If Left(strDatePattern, 2) Like "dd" = False Then
            EBisestile = False
        Else
            EBisestile = True
        End If
        Risultato = True
        Dim CampoStringa As String
        CampoStringa = vData
        CampoStringa = Replace(CampoStringa, "/", "")
        vData = CampoStringa
        If IsNt(Left(vData, 2)) Then Risultato = False : Exit Sub
        If IsNt(Mid(vData, 3, 2)) Then Risultato = False : Exit Sub
        If Not IsNumeric(Left(vData, 2)) Or Not IsNumeric(Mid(vData, 3, 2)) Or Not IsNumeric(Right(vData, 2)) Then Risultato = False : Exit Sub
        If EBisestile = True Then
            If Left(vData, 2) > 31 Or Mid(vData, 3, 2) > 12 Then
                Risultato = False
                Exit Sub
            Else
                Mese = Mid(vData, 3, 2)
                ' Leap test on the last two digits only: the year over 4 is rounded to one decimal
                ' and to zero decimals, and the two agree only for multiples of 4. Example: 24
                ' gives 6.0 and 6, so leap; 25 gives 6.2 and 6, so not. Years ending in 00 always
                ' count as leap.
                AnnoBisestile = Right(vData, 2) / 4
                AnnoBisestile = Math.Round(AnnoBisestile, 1)
                Resto = Right(vData, 2) / 4
                Resto = Math.Round(Resto, 0)
                ' Mese - 2 maps to a month: 0 is February, and 2, 4, 7 and 9 are April, June,
                ' September and November, which are capped at 30 days; all other months only get
                ' the 31 limit.
                Select Case Mese - 2
                    Case 0
                        If (AnnoBisestile - Resto) = 0 Then
                            If Left(vData, 2) > 29 Then
                                Risultato = False
                                Exit Sub
                            End If
                        End If
                        If (AnnoBisestile - Resto) <> 0 Then
                            If Left(vData, 2) > 28 Then
                                Risultato = False
                                Exit Sub
                            End If
                        End If
                    Case 2
                        If Left(vData, 2) > 30 Then
                            Risultato = False
                            Exit Sub
                        End If
                    Case 4
                        If Left(vData, 2) > 30 Then
                            Risultato = False
                            Exit Sub
                        End If
                    Case 7
                        If Left(vData, 2) > 30 Then
                            Risultato = False
                            Exit Sub
                        End If
                    Case 9
                        If Left(vData, 2) > 30 Then
                            Risultato = False
                            Exit Sub
                        End If
                End Select
            End If
        Else
            ' Month-first branch: the first two digits are the month and the next two the day,
            ' with the same per-month limits as above.
            If Left(vData, 2) > 12 Or Mid(vData, 3, 2) > 31 Then
                Risultato = False
                Exit Sub
            Else
                Mese = Left(vData, 2)
                AnnoBisestile = Right(vData, 2) / 4
                AnnoBisestile = Math.Round(AnnoBisestile, 1)
                Resto = Right(vData, 2) / 4
                Resto = Math.Round(Resto, 0)
                Select Case Mese - 2
                    Case 0
                        If (AnnoBisestile - Resto) = 0 Then
                            If Mid(vData, 3, 2) > 29 Then
                                Risultato = False
                                Exit Sub
                            End If
                        End If
                        If (AnnoBisestile - Resto) <> 0 Then
                            If Mid(vData, 3, 2) > 28 Then
                                Risultato = False
                                Exit Sub
                            End If
                        End If
                    Case 2
                        If Mid(vData, 3, 2) > 30 Then
                            Risultato = False
                            Exit Sub
                        End If
                    Case 4
                        If Mid(vData, 3, 2) > 30 Then
                            Risultato = False
                            Exit Sub
                        End If
                    Case 7
                        If Mid(vData, 3, 2) > 30 Then
                            Risultato = False
                            Exit Sub
                        End If
                    Case 9
                        If Mid(vData, 3, 2) > 30 Then
                            Risultato = False
                            Exit Sub
                        End If
                End Select
            End If

        End If
        ' Slashes were removed above, so plain digits usually fail IsDate and reach the expansion
        ' by length. There Risultato stays True even when the length is outside 5 to 8 and vData
        ' is left as bare digits.
        If IsDate(vData) = True Then
            Risultato = True
        Else
            If EBisestile = True Then
                If IsNumeric(vData) = True Then
                    If Len(vData) = 5 Then
                        vData = Left(vData, 2) & "/" & Mid(vData, 3, 2) & "/" & Left(Year(Today), 3) & (Right(vData, 1))
                        Risultato = True
                    End If
                    If Len(vData) = 6 Then
                        vData = Left(vData, 2) & "/" & Mid(vData, 3, 2) & "/" & Left(Year(Today), 2) & (Right(vData, 2))
                        Risultato = True
                    End If
                    If Len(vData) = 7 Then
                        vData = Left(vData, 2) & "/" & Mid(vData, 3, 2) & "/" & Left(Year(Today), 1) & (Right(vData, 3))
                        Risultato = True
                    End If
                    If Len(vData) = 8 Then
                        vData = Left(vData, 2) & "/" & Mid(vData, 3, 2) & "/" & Right(vData, 4)
                        Risultato = True
                    End If
                End If
            Else
                If Len(vData) = 5 Then
                    vData = Left(vData, 2) & "/" & Mid(vData, 3, 2) & "/" & Left(Year(Today), 3) & (Right(vData, 1))
                    Risultato = True
                End If
                If Len(vData) = 6 Then
                    vData = Left(vData, 2) & "/" & Mid(vData, 3, 2) & "/" & Left(Year(Today), 2) & (Right(vData, 2))
                    Risultato = True
                End If
                If Len(vData) = 7 Then
                    vData = Left(vData, 2) & "/" & Mid(vData, 3, 2) & "/" & Left(Year(Today), 1) & (Right(vData, 3))
                    Risultato = True
                End If
                If Len(vData) = 8 Then
                    vData = Left(vData, 2) & "/" & Mid(vData, 3, 2) & "/" & Right(vData, 4)
                    Risultato = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds one row to StoriaSynchro with the description, today's date, the optional end date,
    ''' Id_sedeGlobale as the origin and C_Sede as the branch. Data is read by CDate in the current
    ''' culture. Resume Next means any failure, including an unparsable Data, is skipped silently.
    ''' </summary>
    Public Sub AggiornaSynchro(ByRef C_Sede As Double, ByRef Des As String, Optional ByVal Data As String = "")
        Dim DataOdierna As Date
        On Error Resume Next
        If IsNt(Des) Then Exit Sub
        Dim rs As New ADODB.Recordset
        DataOdierna = Today()
        With rs
            .Open("StoriaSynchro", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            .AddNew()
            .Fields("descrizione").Value = Des
            .Fields("data").Value = DataOdierna
            If Not IsNt(Data) Then .Fields("DataFine").Value = CDate(Data)
            .Fields("idorigine").Value = Id_sedeGlobale
            .Fields("idsede").Value = C_Sede
            .Update()
            .Close()
        End With
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Returns True when NomeTabella has a row whose Campo matches Testo as a LIKE pattern, leaving
    ''' out the row keyed by Codice when Codice is given. The values are ? parameters, appended in
    ''' the same order as their placeholders, while the table and column names are concatenated.
    ''' There is no error handler, so database errors reach the caller.
    ''' </summary>
    Public Function F_DoubleString(ByVal NomeTabella As String, ByVal Campo As String, ByVal ChiaveInd As String, ByVal Testo As String, ByVal Codice As String) As Boolean
        F_DoubleString = False
        Dim rs As New ADODB.Recordset
        Dim cmdDoppio As New ADODB.Command
        ' Punctuation in Testo becomes % first, so A.B also finds AxB and A-B as duplicates.
        Dim TestoLike As String = Controlla_Likestringa(Testo)
        cmdDoppio.ActiveConnection = cn
        cmdDoppio.CommandType = ADODB.CommandTypeEnum.adCmdText
        sql = "select " & ChiaveInd & " as ChiaveId from " & NomeTabella & "  where " & Campo & " like ?"
        ' Math.Max keeps the declared parameter size at least 1, so an empty string still gets a
        ' valid length.
        cmdDoppio.Parameters.Append(cmdDoppio.CreateParameter("Testo", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(TestoLike)), TestoLike))
        If IsNt(Codice) = False Then
            sql = sql & vbCrLf & " and not " & ChiaveInd & " = ?"
            cmdDoppio.Parameters.Append(cmdDoppio.CreateParameter("Codice", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(Codice)), Codice))
        End If
        cmdDoppio.CommandText = sql
        rs.Open(cmdDoppio, Type.Missing, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then F_DoubleString = True
        If IsNt(Codice) = False And rs.EOF = False Then
            If Not rs.Fields("ChiaveId").Value = Codice Then F_DoubleString = True
        End If
        rs.Close()
        Exit Function

    End Function
    ''' <summary>
    ''' Maps a 1-based column number to spreadsheet-style letters up to 364 (MZ); larger numbers
    ''' return an empty string. K is the whole number of 26s and j the remainder, with 0 read as 26.
    ''' Example: 28 gives K 1 and j 2, so AB; 52 gives j 0, read as 26, so AZ.
    ''' </summary>
    Public Function Lettera(ByRef i As Integer) As String
        Dim New_letter As String
        Dim Letters(26) As String
        Dim K As Integer
        Dim j As Integer
        Lettera = ""
        Letters(1) = "A"
        Letters(2) = "B"
        Letters(3) = "C"
        Letters(4) = "D"
        Letters(5) = "E"
        Letters(6) = "F"
        Letters(7) = "G"
        Letters(8) = "H"
        Letters(9) = "I"
        Letters(10) = "J"
        Letters(11) = "K"
        Letters(12) = "L"
        Letters(13) = "M"
        Letters(14) = "N"
        Letters(15) = "O"
        Letters(16) = "P"
        Letters(17) = "Q"
        Letters(18) = "R"
        Letters(19) = "S"
        Letters(20) = "T"
        Letters(21) = "U"
        Letters(22) = "V"
        Letters(23) = "W"
        Letters(24) = "X"
        Letters(25) = "Y"
        Letters(26) = "Z"
        K = Int(i / 26)
        j = i - K * 26
        If j = 0 Then j = 26
        If i < 27 Then Lettera = Letters(j)
        If i > 26 And i < 53 Then Lettera = Letters(1) & Letters(j)
        If i > 52 And i < 79 Then Lettera = Letters(2) & Letters(j)
        If i > 78 And i < 105 Then Lettera = Letters(3) & Letters(j)
        If i > 104 And i < 131 Then Lettera = Letters(4) & Letters(j)
        If i > 130 And i < 157 Then Lettera = Letters(5) & Letters(j)
        If i > 156 And i < 183 Then Lettera = Letters(6) & Letters(j)
        If i > 182 And i < 209 Then Lettera = Letters(7) & Letters(j)
        If i > 208 And i < 235 Then Lettera = Letters(8) & Letters(j)
        If i > 234 And i < 261 Then Lettera = Letters(9) & Letters(j)
        If i > 260 And i < 287 Then Lettera = Letters(10) & Letters(j)
        If i > 286 And i < 313 Then Lettera = Letters(11) & Letters(j)
        If i > 312 And i < 339 Then Lettera = Letters(12) & Letters(j)
        If i > 338 And i < 365 Then Lettera = Letters(13) & Letters(j)
        Exit Function
    End Function

    ''' <summary>
    ''' Opening the StreamWriter this way overwrites the fixed query file, so it holds only the most
    ''' recent failed SQL. It reuses the shared objStreamWriter, so a file opened with
    ''' ApriTxtPerScrivere can no longer be reached through that variable afterwards.
    ''' </summary>
    Public Sub SalvaInTxtComando(Ssql As String)
        If IsNt(Ssql) Then
            Exit Sub
        End If
        objStreamWriter = New System.IO.StreamWriter("C:\coge\FilesETS\query.txt")
        objStreamWriter.WriteLine(Ssql)
        objStreamWriter.Close()
    End Sub


    ''' <summary>
    ''' Needs ApriTxtPerScrivere first. Under Resume Next, writing with no open writer is silently
    ''' skipped.
    ''' </summary>
    Public Sub ScriviTxt(ByRef Testo As String)
        On Error Resume Next
        objStreamWriter.WriteLine(Testo)
        Exit Sub
        Resume Next
    End Sub
    ''' <summary>
    ''' Creates the shared writer and overwrites any existing file at path Testo; it has no error
    ''' handler, so a bad path raises an error to the caller.
    ''' </summary>
    Public Sub ApriTxtPerScrivere(ByRef Testo As String)
        If IsNt(Testo) Then
            Exit Sub
        End If

        objStreamWriter = New System.IO.StreamWriter(Testo)

        Exit Sub
        Resume Next
    End Sub
    ''' <summary>
    ''' Closing is what flushes buffered lines written by ScriviTxt to disk; errors, such as no
    ''' writer ever being opened, are ignored.
    ''' </summary>
    Public Sub ChiudiTxtPerScrivere()
        On Error Resume Next
        objStreamWriter.Close()
        Exit Sub
        Resume Next


    End Sub
    ''' <summary>
    ''' Sets the shared objStreamReader for callers to read from. Errors are ignored, so when the
    ''' file cannot be opened the reader keeps its previous value.
    ''' </summary>
    Public Sub ApriTxtPerLeggere(ByRef Testo As String)
        If IsNt(Testo) Then
            Exit Sub
        End If
        On Error Resume Next

        objStreamReader = New System.IO.StreamReader(Testo)
        Exit Sub
        Resume Next
    End Sub
    ''' <summary>
    ''' Closes the shared reader, ignoring errors such as a reader that was never opened.
    ''' </summary>
    Public Sub ChiudiTxtPerLeggere()
        On Error Resume Next
        objStreamReader.Close()
        Exit Sub
        Resume Next

    End Sub
End Module
