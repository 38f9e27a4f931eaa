''' <summary>
''' Builds helper objects in the connected database. CreaElencoTabelle recreates the ElencoTabelle
''' table and fills it with a snapshot of INFORMATION_SCHEMA.Tables sorted by table name, running
''' directly on cn. Genera_Sp drops and recreates four stored procedures through EseguiSqlComm. Two
''' of them fill in missing invoice dates in partitadoppia, and two replace NULLs with 0 in amount
''' and flag columns. Ssql is the scratch buffer for those statements and is rebuilt before each
''' call.
''' </summary>
Module Crea_sp
    Dim Ssql As String

    Public Sub CreaElencoTabelle()

        ' The DROP fails when the table does not exist yet. Errors are ignored only for that
        ' statement; On Error GoTo 0 restores normal raising, so a failing CREATE or INSERT
        ' reaches the caller.
        On Error Resume Next

        sql = "DROP TABLE ElencoTabelle "
        cn.Execute(sql)
        On Error GoTo 0

        sql = "CREATE TABLE ElencoTabelle ("
        ' IdNum numbers rows as they are inserted, so with the ORDER BY below it follows
        ' table-name order.
        sql = sql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        sql = sql & vbCrLf & " ,TABLE_CATALOG NVarchar(255) NULL"
        sql = sql & vbCrLf & " ,TABLE_SCHEMA NVarchar(255) NULL"
        sql = sql & vbCrLf & " ,TABLE_NAME NVarchar(255) NULL"
        sql = sql & vbCrLf & " ,TABLE_TYPE NVarchar(255) NULL"
        sql = sql & vbCrLf & " )"
        cn.Execute(sql)




        sql = "INSERT INTO ElencoTabelle (TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE)"
        ' No separator precedes SELECT here; the closing parenthesis of the column list keeps the
        ' two parts apart.
        sql = sql & "SELECT     TOP (100) PERCENT TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE"
        sql = sql & vbCrLf & "From INFORMATION_SCHEMA.Tables"
        sql = sql & vbCrLf & "ORDER BY TABLE_NAME"

        cn.Execute(sql)

    End Sub

    Public Sub Genera_Sp()

        On Error GoTo L0
        ' Resume Next replaces the GoTo L0 just above. Any failing statement, such as dropping a
        ' procedure that does not exist, is skipped and the remaining steps still run.
        On Error Resume Next
        Ssql$ = " " & vbCrLf
        ' All four drops share one batch. Each procedure below is sent on its own, because SQL
        ' Server requires CREATE PROCEDURE to be the only statement in its batch.
        Ssql$ = Ssql$ & " DROP PROCEDURE Sp_DataFattura" & vbCrLf
        Ssql$ = Ssql$ & " DROP PROCEDURE Sp_DataFattura2" & vbCrLf
        Ssql$ = Ssql$ & " DROP PROCEDURE Sp_Rate_partitadoppia" & vbCrLf
        Ssql$ = Ssql$ & " DROP PROCEDURE Sp_Rate_partitadoppiaExtra" & vbCrLf
        EseguiSqlComm(Ssql$)
        Ssql$ = ""
        Ssql$ = Ssql$ & "CREATE PROCEDURE [Sp_DataFattura]" & vbCrLf
        Ssql$ = Ssql$ & " AS" & vbCrLf
        Ssql$ = Ssql$ & " BEGIN" & vbCrLf
        ' Rows without an invoice date take their transaction date.
        Ssql$ = Ssql$ & " update partitadoppia set datafattura=datatransazione where (datafattura is null)" & vbCrLf
        Ssql$ = Ssql$ & " End" & vbCrLf
        EseguiSqlComm(Ssql$)
        Ssql$ = ""
        Ssql$ = Ssql$ & "CREATE PROCEDURE [Sp_DataFattura2]" & vbCrLf
        Ssql$ = Ssql$ & " AS" & vbCrLf
        Ssql$ = Ssql$ & " BEGIN" & vbCrLf
        ' Sets each row's DataFattura to the earliest one among rows with the same
        ' NumeroTransazione and IdSede, e.g. rows holding D1 and NULL both end with D1. The WHERE
        ' below leaves groups whose dates are all NULL untouched.
        Ssql$ = Ssql$ & " update   partitadoppia  set DataFattura=" & vbCrLf
        Ssql$ = Ssql$ & "                           (SELECT     MIN(DataFattura) AS Expr1" & vbCrLf
        Ssql$ = Ssql$ & "                             FROM          partitadoppia AS PPP" & vbCrLf
        Ssql$ = Ssql$ & "                             WHERE      " & vbCrLf
        Ssql$ = Ssql$ & " (NumeroTransazione = partitadoppia.NumeroTransazione) " & vbCrLf
        Ssql$ = Ssql$ & " AND (IdSede = partitadoppia.IdSede))" & vbCrLf
        Ssql$ = Ssql$ & " WHERE     " & vbCrLf
        Ssql$ = Ssql$ & " (NOT" & vbCrLf
        Ssql$ = Ssql$ & "                           ((SELECT     MIN(DataFattura) AS Expr1 " & vbCrLf
        Ssql$ = Ssql$ & "                               FROM         partitadoppia AS PPP " & vbCrLf
        Ssql$ = Ssql$ & "                               WHERE     " & vbCrLf
        Ssql$ = Ssql$ & "                               (NumeroTransazione = partitadoppia.NumeroTransazione) " & vbCrLf
        Ssql$ = Ssql$ & "                               AND (IdSede = partitadoppia.IdSede)) IS NULL)) " & vbCrLf
        Ssql$ = Ssql$ & " End" & vbCrLf
        EseguiSqlComm(Ssql$)
        
        ' The fragments are joined without line breaks, so each one starts with a space to keep
        ' keywords apart.
        Ssql$ = " CREATE PROCEDURE [Sp_Rate_partitadoppia] "
        Ssql$ = Ssql$ & " AS"
        Ssql$ = Ssql$ & " BEGIN"
            
        ' Afterwards these columns hold 0 instead of NULL on every row; rows that already have
        ' values are not touched.
        Ssql$ = Ssql$ & "     update DonazioniAperte Set sospesa = 0 where sospesa is null "
        Ssql$ = Ssql$ & "     update DonazioniRicevute Set sospesa = 0 where sospesa is null "
        Ssql$ = Ssql$ & "     update partitadoppia set importodepositi=0 where importodepositi is null "
        Ssql$ = Ssql$ & "     update partitadoppia set importoprelievi=0 where importoprelievi is null "
        Ssql$ = Ssql$ & "     update partitadoppia set eurodepositi=0 where eurodepositi is null "
        Ssql$ = Ssql$ & "     update partitadoppia set europrelievi=0 where europrelievi is null "
        Ssql$ = Ssql$ & "     update partitadoppia set DareRendiconto=0 where DareRendiconto is null "
        Ssql$ = Ssql$ & "     update partitadoppia set AvereRendiconto =0 where AvereRendiconto is null "
        Ssql$ = Ssql$ & "     update partitadoppia set idcontatto=0 where idcontatto is null "
        Ssql$ = Ssql$ & " End"
        EseguiSqlComm(Ssql$)
        
        Ssql$ = " CREATE PROCEDURE [Sp_Rate_partitadoppiaExtra] "
        Ssql$ = Ssql$ & " AS"
        Ssql$ = Ssql$ & " BEGIN"
        ' Same NULL-to-0 pass for partitadoppiaExtra, without the DonazioniAperte and
        ' DonazioniRicevute updates.
        Ssql$ = Ssql$ & "     update partitadoppiaExtra set importodepositi=0 where importodepositi is null "
        Ssql$ = Ssql$ & "     update partitadoppiaExtra set importoprelievi=0 where importoprelievi is null "
        Ssql$ = Ssql$ & "     update partitadoppiaExtra set eurodepositi=0 where eurodepositi is null "
        Ssql$ = Ssql$ & "     update partitadoppiaExtra set europrelievi=0 where europrelievi is null "
        Ssql$ = Ssql$ & "     update partitadoppiaExtra set DareRendiconto=0 where DareRendiconto is null "
        Ssql$ = Ssql$ & "     update partitadoppiaExtra set AvereRendiconto =0 where AvereRendiconto is null "
        Ssql$ = Ssql$ & "     update partitadoppiaExtra set idcontatto=0 where idcontatto is null "
        Ssql$ = Ssql$ & " End"
        EseguiSqlComm(Ssql$)
        
        Exit Sub
L0: '--------------------------
        Resume Next
        
    End Sub
End Module
