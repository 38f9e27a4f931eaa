' Inspects and builds SQL Server databases on the server given by the shared settings Nome_Server,
' Nome_UID and Nome_PWD. IndirizzoDbSql finds the directory of the database files, the lookup
' routines search master.dbo.sysdatabases by name or file, and CreaDbToAttach and AlterDbToAttach
' create a database whose log sits in that directory. Routines that contact the server build the
' same connection string in the shared Stringa variable, and all but IndirizzoDbSql use the
' module-level Cn_Db or RcdSql, so one call must finish before another starts.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module VerDb
	Dim RcdSql As New ADODB.Recordset
	Dim Cn_Db As New ADODB.Connection

	
	''' <summary>
	''' Cuts a path after its last backslash to get the directory of the database files. The path is
	''' Nome_IndirizzoMdf when it is set, and otherwise the Filename of the sysdatabases row with
	''' the lowest dbid. Any error jumps to L0 and returns an empty string.
	''' </summary>
	Public Function IndirizzoDbSql() As String
		On Error GoTo L0
		
		Dim p_indirizzo As Integer
		
		Dim I_Db As Integer
		Dim Cn_Db2 As New ADODB.Connection
		Dim Rcd_Db2 As New ADODB.Recordset
		IndirizzoDbSql = ""
        Call ApriDataBases.Leggi_IndirizzoMdf()
        If IsNothing.IsNt(Nome_IndirizzoMdf) = False Then
            Stringa = Nome_IndirizzoMdf
            For I_Db = 1 To Len(Stringa)
                If Mid(Stringa, I_Db, 1) = "\" Then
                    p_indirizzo = I_Db
                End If
            Next 
            IndirizzoDbSql = Mid(Stringa, 1, p_indirizzo)
        Else
            ' UID and PWD are appended only when IsNothing.IsNt returns False for them, so with
            ' neither set the string ends in UID=;PWD=;
            Stringa = "Driver=SQL Server;" & _
                "Server=" & Nome_Server & ";" & _
                "UID="

            If Not IsNothing.IsNt(Nome_UID) Then Stringa = Stringa & Nome_UID
            Stringa = Stringa & ";PWD="
            If Not IsNothing.IsNt(Nome_PWD) Then Stringa = Stringa & Nome_PWD
            Stringa = Stringa & ";"   
            Cn_Db2.Open(Stringa)
            Rcd_Db2.Open("SELECT * FROM master.dbo.sysdatabases order by dbid asc" , Cn_Db2, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If Not Rcd_Db2.EOF Then Stringa = Rcd_Db2.Fields("Filename").Value
            Rcd_Db2.Close()
            If Len(Stringa) < 1 Then
                MsgBox("Errore sql")

                IndirizzoDbSql = ""
            Else

                ' Keeps the position of the last backslash. For example, C:\Sql\Data\master.mdf
                ' gives C:\Sql\Data\, while a path without a backslash leaves p_indirizzo at 0, so
                ' Mid returns an empty string.
                For I_Db = 1 To Len(Stringa)
                    If Mid(Stringa, I_Db, 1) = "\" Then
                        p_indirizzo = I_Db
                    End If
                Next I_Db
                IndirizzoDbSql = Mid(Stringa, 1, p_indirizzo)
            End If
        End If
        Cn_Db2.Close()

		Exit Function
L0:
		' Any failing statement returns an empty string.
		IndirizzoDbSql = ""
		If Cn_Db2.State <> ADODB.ObjectStateEnum.adStateClosed Then Cn_Db2.Close()
	End Function
	
	''' <summary>
	''' Returns True when a database named nome is registered on the server; on any error it closes
	''' whatever is still open and returns False.
	''' </summary>
	Public Function VerificaAttachDB(ByRef nome As String, ByRef Indirizzo As String, ByRef NomeFile As String) As Boolean
		On Error GoTo L0
		Stringa = "Driver=SQL Server;" & _
			"Server=" & Nome_Server & ";" & _
			"UID="
		
		
		If Not IsNothing.IsNt(Nome_UID) Then Stringa = Stringa & Nome_UID
		Stringa = Stringa & ";PWD="
		If Not IsNothing.IsNt(Nome_PWD) Then Stringa = Stringa & Nome_PWD
		Stringa = Stringa & ";"
		Cn_Db.Open(Stringa)
		
		' Doubling single quotes keeps nome inside the N'...' literal; EOF right after opening
		' means no row matched.
		RcdSql.Open("SELECT * FROM master.dbo.sysdatabases WHERE name = N'" & Replace(nome, "'", "''") & "' ", Cn_Db, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		If Not RcdSql.EOF Then
			VerificaAttachDB = True
		Else
			VerificaAttachDB = False
		End If
		
		RcdSql.Close()

		Cn_Db.Close()
		
		Exit Function
L0:
		VerificaAttachDB = False
		If RcdSql.State <> ADODB.ObjectStateEnum.adStateClosed Then RcdSql.Close()
		If Cn_Db.State <> ADODB.ObjectStateEnum.adStateClosed Then Cn_Db.Close()
	End Function
	
	''' <summary>
	''' Returns True when a registered database file path matches Indirizzo. There is no error
	''' handler, so failures reach the caller; the Finally closes Cn_Db only for failures after it
	''' opened.
	''' </summary>
	Public Function VerificaFileDB(ByRef nome As String, ByRef Indirizzo As String, ByRef NomeFile As String) As Boolean
		
		
		Stringa = "Driver=SQL Server;" & _
			"Server=" & Nome_Server & ";" & _
			"UID="
        
		If Not IsNothing.IsNt(Nome_UID) Then Stringa = Stringa & Nome_UID
        Stringa = Stringa & ";PWD="
		If Not IsNothing.IsNt(Nome_PWD) Then Stringa = Stringa & Nome_PWD
        Stringa = Stringa & ";"
		
		Cn_Db.Open(Stringa)
		
		Try
		RcdSql.Open("SELECT * FROM master.dbo.sysdatabases WHERE Filename ='" & Replace(Indirizzo, "'", "''") & "' ", Cn_Db, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		
		If Not RcdSql.EOF Then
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
	''' Puts the Filename of the database named nome into ss and leaves ss unchanged when nothing
	''' matches. RcdSql opens its own connection from the Stringa text, and every failure is passed
	''' over silently.
	''' </summary>
	Public Sub CancellaLog(ByRef nome As String, ByRef ss As String)

        Stringa = "Driver=SQL Server;" & _
   "Server=" & Nome_Server & ";" & _
   "UID="


        If Not IsNothing.IsNt(Nome_UID) Then Stringa = Stringa & Nome_UID
        Stringa = Stringa & ";PWD="
        If Not IsNothing.IsNt(Nome_PWD) Then Stringa = Stringa & Nome_PWD
        Stringa = Stringa & ";"

        On Error Resume Next
        RcdSql.Open("SELECT * FROM master.dbo.sysdatabases WHERE name = N'" & Replace(nome, "'", "''") & "' ", Stringa, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		If Not RcdSql.EOF Then ss = RcdSql.Fields("Filename").Value
		RcdSql.Close()
		
		Cn_Db.Close()
		
	End Sub
	
	''' <summary>
	''' Creates an empty database named nome with data file C:\temporaneo_data.mdf and log file
	''' nome.ldf in the IndirizzoDbSql directory, after deleting any existing files at those paths,
	''' then sets its options with sp_dboption. The first error jumps to L0 and returns False,
	''' leaving earlier steps in place.
	''' </summary>
	Public Function CreaDbToAttach(ByRef nome As String) As Boolean
		Dim ss As String
		' nomeSql doubles single quotes for N'...' literals and nomeId doubles closing brackets
		' for [ ] identifiers; for example, a]b'c gives a]b''c and a]]b'c.
		Dim nomeSql As String = Replace(nome, "'", "''")
		Dim nomeId As String = Replace(nome, "]", "]]")
		On Error GoTo L0

        Stringa = "Driver=SQL Server;" & _
   "Server=" & Nome_Server & ";" & _
   "UID="


        If Not IsNothing.IsNt(Nome_UID) Then Stringa = Stringa & Nome_UID
        Stringa = Stringa & ";PWD="
        If Not IsNothing.IsNt(Nome_PWD) Then Stringa = Stringa & Nome_PWD
        Stringa = Stringa & ";"

        Cn_Db.Open(Stringa)

		If Dir("C:\temporaneo_data.mdf") <> "" Then Kill("C:\temporaneo_data.mdf")
		ss = IndirizzoDbSql() & nome & ".ldf"
		If Dir(ss) <> "" Then Kill(ss)
		
		VariabiliComuni.sql = "CREATE DATABASE [" & nomeId & "]  ON (NAME = N'" & nomeSql & "', FILENAME = N'C:\temporaneo_data.mdf' ,  FILEGROWTH = 10%) LOG ON (NAME = N'" & nomeSql & "_log', FILENAME = N'" & Replace(ss, "'", "''") & "' , FILEGROWTH = 10%)"
		Cn_Db.Execute(VariabiliComuni.sql)
		
		
		VariabiliComuni.sql = "ALTER DATABASE [" & nomeId & "]  ON (NAME = N'" & nomeSql & "_dat', FILENAME = N'C:\temporaneo_data.mdf' ,  FILEGROWTH = 10%) "
		' Each option is set by name on the new database; one failing call skips the rest and
		' returns False.
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'autoclose', N'true'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'bulkcopy', N'true'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'trunc. log', N'true'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'torn page detection', N'true'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'read only', N'false'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'dbo use', N'false'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'single', N'false'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'autoshrink', N'true'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'ANSI null default', N'false'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'recursive triggers', N'false'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'ANSI nulls', N'false'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'concat null yields null', N'false'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'cursor close on commit', N'false'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'default to local cursor', N'false'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'quoted identifier', N'false'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'ANSI warnings', N'false'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'auto create statistics', N'true'")
		Cn_Db.Execute(" sp_dboption N'" & nomeSql & "', N'auto update statistics', N'true'")
		
		Cn_Db.Close()
		
		CreaDbToAttach = True
		Exit Function
L0: 
		
		CreaDbToAttach = False
		If Cn_Db.State <> ADODB.ObjectStateEnum.adStateClosed Then Cn_Db.Close()
		Exit Function
	End Function
	
	''' <summary>
	''' Drops any database named nome and recreates it with data file C:\temporaneo.mdf and log file
	''' nome.Ldf in the IndirizzoDbSql directory, after deleting any existing files at those paths.
	''' It returns True only after the CREATE runs and the connection closes without error.
	''' </summary>
	Public Function AlterDbToAttach(ByRef IndirizzoDb As String, ByRef nome As String) As Boolean
		Dim ss As String
		Dim nomeSql As String = Replace(nome, "'", "''")
		Dim nomeId As String = Replace(nome, "]", "]]")
		
		On Error GoTo L0
		AlterDbToAttach = False
		
		Stringa = "Driver=SQL Server;" & _
			"Server=" & Nome_Server & ";" & _
			"UID="
        
		
		If Not IsNothing.IsNt(Nome_UID) Then Stringa = Stringa & Nome_UID
		Stringa = Stringa & ";PWD="
		If Not IsNothing.IsNt(Nome_PWD) Then Stringa = Stringa & Nome_PWD
		Stringa = Stringa & ";"
		Cn_Db.Open(Stringa)
		If Dir("C:\temporaneo.mdf") <> "" Then Kill("C:\temporaneo.mdf")
		ss = LCase(IndirizzoDb)
        ss = IndirizzoDbSql() & nome & ".Ldf"
        If Dir(ss) <> "" Then Kill(ss)
        ' Errors from the DROP are ignored, so a database that does not exist yet does not stop
        ' the rebuild; L0 becomes the handler again right after.
        On Error Resume Next
		
		VariabiliComuni.sql = "drop DATABASE [" & nomeId & "]  "
		Cn_Db.Execute(VariabiliComuni.sql)
        On Error GoTo L0
        VariabiliComuni.sql = "CREATE DATABASE [" & nomeId & "]  ON (NAME = N'" & nomeSql & "', FILENAME = N'C:\temporaneo.mdf' ,  FILEGROWTH = 10%) LOG ON " & "(NAME = N'" & nomeSql & "_log', FILENAME = N'" & Replace(ss, "'", "''") & "' , SIZE = 2, FILEGROWTH = 10%)"
		
		
		Cn_Db.Execute(VariabiliComuni.sql)
		
		Cn_Db.Close()
		
		AlterDbToAttach = True
		Exit Function
L0: 
		
		AlterDbToAttach = False
		If Cn_Db.State <> ADODB.ObjectStateEnum.adStateClosed Then Cn_Db.Close()
		
	End Function
End Module
