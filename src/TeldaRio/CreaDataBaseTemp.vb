' Looks up SQL Server's master.dbo.sysdatabases catalog through ADODB connections opened and
' closed inside each function, to find where database files live on disk. F_NomeIndirizzoMdf
' returns the full Filename of the current database and caches it in NomeIndirizzoMdf.
' IndirizzoDbSqlLocale returns the folder of the database with the highest dbid, and
' F_NomeFisicoDb returns a named database's file name without path or extension. The last two work
' through the shared Stringa variable and report an empty lookup with a message box.
Imports ADODB

Module CreaDataBaseTemp

    Public NomeIndirizzoMdf As String
    Public Function F_NomeIndirizzoMdf() As String

        Dim cn As ADODB.Connection = New ADODB.Connection
        Dim rs As ADODB.Recordset = New Recordset
        F_NomeIndirizzoMdf = ""

        ' When IsNt reports True for the database name, the function returns "" without querying.
        If IsNt(Nome_Db) = True Then Exit Function
        Dim Stringa As String


        Stringa = "Driver=SQL Server;Server=" & Nome_Server & ";"
        Stringa = Stringa & "UID=" & Nome_UID & ";"
        Stringa = Stringa & "Password=" & Nome_PWD & ";"


        sql = "SELECT * FROM master.dbo.sysdatabases "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " name = '" & Replace(Nome_Db, "'", "''") & "'"
        cn.Open(Stringa)
        rs.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        ' With no matching row the result is "" and NomeIndirizzoMdf keeps its previous value.
        If Not rs.EOF Then
            F_NomeIndirizzoMdf = rs.Fields("Filename").Value
            NomeIndirizzoMdf = F_NomeIndirizzoMdf
        End If
        rs.Close()

        cn.Close()
        rs = Nothing
    End Function

    Public Function IndirizzoDbSqlLocale() As String
        On Error GoTo errore

        Dim cn As Connection
        Dim rs As Recordset
        Dim per, i As Double

        Stringa = ""
        IndirizzoDbSqlLocale = ""
        cn = New ADODB.Connection
        rs = New Recordset
        cn.Open(ConnServer)
        rs.Open("SELECT * FROM master.dbo.sysdatabases order by dbid desc", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        If Not rs.EOF Then
            Stringa = rs.Fields("Filename").Value
        End If
        rs.Close()

        If Len(Stringa) < 1 Then

            MsgBox("Errore sql", vbOKOnly)
            IndirizzoDbSqlLocale = ""
            cn.Close()
            Exit Function
        End If

        ' Keeps the position of the last backslash, e.g. C:\Data\a.mdf gives 8, so the folder
        ' C:\Data\ is returned with its trailing backslash.
        For i = 1 To Len(Stringa)
            If Mid(Stringa, i, 1) = "\" Then
                per = i
            End If
        Next

        IndirizzoDbSqlLocale = Mid(Stringa, 1, per)
        cn.Close()

        Exit Function
Errore:
        ' Any error resumes at the next statement, so the function carries on with whatever
        ' Stringa and per hold at that point.
        Resume Next

    End Function
    Public Function F_NomeFisicoDb(ByRef nome As String) As String

        Dim per, i As Double


        On Error GoTo errore

        Dim cn As ADODB.Connection
        Dim rs As ADODB.Recordset


        F_NomeFisicoDb = ""

        cn = New ADODB.Connection
        rs = New ADODB.Recordset
        Stringa = ""

        cn.Open(ConnServer)
        ' LIKE with the escaped name behaves as an exact match unless the name contains % or _
        ' wildcards.
        rs.Open("SELECT * FROM master.dbo.sysdatabases where name like '" & Replace(nome, "'", "''") & "'", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        If Not rs.EOF Then
            Stringa = rs.Fields("Filename").Value
        End If
        rs.Close()

        If Len(Stringa) < 1 Then

            MsgBox("Errore sql", vbOKOnly)
            cn.Close()
            Exit Function
        End If

        For i = 1 To Len(Stringa)
            If Mid(Stringa, i, 1) = "\" Then
                per = i
            End If
        Next

        ' Keeps the text after the last backslash, then drops the final four characters; e.g.
        ' C:\Data\Ledger.mdf gives per 8, then Ledger.mdf, then Ledger.
        F_NomeFisicoDb = Microsoft.VisualBasic.Right(Stringa, Len(Stringa) - per)
        F_NomeFisicoDb = Microsoft.VisualBasic.Left(F_NomeFisicoDb, Len(F_NomeFisicoDb) - 4)

        cn.Close()
        Exit Function
errore:
        Resume Next
    End Function

End Module
