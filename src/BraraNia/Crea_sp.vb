''' <summary>
''' Installs or replaces stored procedures in the current database by sending T-SQL text through
''' EseguiSqlComm. Each procedure body is built in the module-level Ssql string, and each CREATE or
''' ALTER goes as its own command. Genera_Sp drops and recreates the two date procedures and the two
''' null-to-zero procedures. Amend_Sp later redefines the two null-to-zero procedures with ALTER,
''' which needs them to exist already. Sp_Mae creates its procedure only when it is absent, then
''' runs it on every call. Most routines resume after errors, so a failed statement does not stop
''' the ones after it.
''' </summary>
Module Crea_sp
    ''' <summary>
    ''' Ssql$ in the routines below is this same String; the $ is only a type character.
    ''' </summary>
    Dim Ssql As String
    ''' <summary>
    ''' ALTER PROCEDURE fails unless both procedures already exist, for example after Genera_Sp has
    ''' run.
    ''' </summary>
    Public Sub Amend_Sp()
        On Error Resume Next
        ' The leading blank line does not affect T-SQL parsing.
        Ssql$ = " " & vbCrLf
        Ssql$ = Ssql$ & " ALTER PROCEDURE [dbo].[Sp_Rate_partitadoppia] AS BEGIN" & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppia set importodepositi=0 where importodepositi is null" & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppia set importoprelievi=0 where importoprelievi is null" & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppia set eurodepositi=0 where eurodepositi is null" & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppia set europrelievi=0 where europrelievi is null" & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppia set DareRendiconto=0 where DareRendiconto is null " & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppia set AvereRendiconto =0 where AvereRendiconto is null " & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppia set idcontatto=0 where idcontatto is null" & vbCrLf
        Ssql$ = Ssql$ & " End" & vbCrLf
        EseguiSqlComm(Ssql$)
        
        Ssql$ = " " & vbCrLf
        Ssql$ = Ssql$ & " ALTER PROCEDURE [dbo].[Sp_Rate_partitadoppiaExtra] AS BEGIN" & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppiaExtra set importodepositi=0 where importodepositi is null" & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppiaExtra set importoprelievi=0 where importoprelievi is null" & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppiaExtra set eurodepositi=0 where eurodepositi is null" & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppiaExtra set europrelievi=0 where europrelievi is null" & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppiaExtra set DareRendiconto=0 where DareRendiconto is null " & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppiaExtra set AvereRendiconto =0 where AvereRendiconto is null " & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppiaExtra set idcontatto=0 where idcontatto is null" & vbCrLf
        Ssql$ = Ssql$ & " End" & vbCrLf
        EseguiSqlComm(Ssql$)
        
    End Sub
    Public Sub Genera_Sp()

        On Error GoTo L0
        On Error Resume Next
        Ssql$ = " " & vbCrLf
        ' All four drops are sent as one batch, before any of the CREATE statements below.
        Ssql$ = Ssql$ & " DROP PROCEDURE Sp_DataFattura" & vbCrLf
        Ssql$ = Ssql$ & " DROP PROCEDURE Sp_DataFattura2" & vbCrLf
        Ssql$ = Ssql$ & " DROP PROCEDURE Sp_Rate_partitadoppia" & vbCrLf
        Ssql$ = Ssql$ & " DROP PROCEDURE Sp_Rate_partitadoppiaExtra" & vbCrLf
        EseguiSqlComm(Ssql$)
        Ssql$ = ""
        ' CREATE PROCEDURE has to start its own batch, so each definition is sent in a separate
        ' call.
        Ssql$ = Ssql$ & "CREATE PROCEDURE [Sp_DataFattura]" & vbCrLf
        Ssql$ = Ssql$ & " AS" & vbCrLf
        Ssql$ = Ssql$ & " BEGIN" & vbCrLf
        Ssql$ = Ssql$ & " update partitadoppia set datafattura=datatransazione where (datafattura is null)" & vbCrLf
        Ssql$ = Ssql$ & " End" & vbCrLf
        EseguiSqlComm(Ssql$)
        Ssql$ = ""
        Ssql$ = Ssql$ & "CREATE PROCEDURE [Sp_DataFattura2]" & vbCrLf
        Ssql$ = Ssql$ & " AS" & vbCrLf
        Ssql$ = Ssql$ & " BEGIN" & vbCrLf
        ' For each row, sets DataFattura to the earliest DataFattura among rows with the same
        ' NumeroTransazione and IdSede; e.g. rows holding D1 and NULL both end up with D1.
        Ssql$ = Ssql$ & " update   partitadoppia  set DataFattura=" & vbCrLf
        Ssql$ = Ssql$ & "                           (SELECT     MIN(DataFattura) AS Expr1" & vbCrLf
        Ssql$ = Ssql$ & "                             FROM          partitadoppia AS PPP" & vbCrLf
        Ssql$ = Ssql$ & "                             WHERE      " & vbCrLf
        Ssql$ = Ssql$ & " (NumeroTransazione = partitadoppia.NumeroTransazione) " & vbCrLf
        Ssql$ = Ssql$ & " AND (IdSede = partitadoppia.IdSede))" & vbCrLf
        Ssql$ = Ssql$ & " WHERE     " & vbCrLf
        ' Rows whose group has only NULL dates are skipped, so a NULL minimum never overwrites
        ' anything.
        Ssql$ = Ssql$ & " (NOT" & vbCrLf
        Ssql$ = Ssql$ & "                           ((SELECT     MIN(DataFattura) AS Expr1 " & vbCrLf
        Ssql$ = Ssql$ & "                               FROM         partitadoppia AS PPP " & vbCrLf
        Ssql$ = Ssql$ & "                               WHERE     " & vbCrLf
        Ssql$ = Ssql$ & "                               (NumeroTransazione = partitadoppia.NumeroTransazione) " & vbCrLf
        Ssql$ = Ssql$ & "                               AND (IdSede = partitadoppia.IdSede)) IS NULL)) " & vbCrLf
        Ssql$ = Ssql$ & " End" & vbCrLf
        EseguiSqlComm(Ssql$)
        
        ' This definition also sets sospesa to 0 in DonazioniAperte and DonazioniRicevute, which
        ' the ALTER in Amend_Sp does not, so running Amend_Sp afterwards drops those two updates.
        Ssql$ = " CREATE PROCEDURE [Sp_Rate_partitadoppia] "
        Ssql$ = Ssql$ & " AS"
        Ssql$ = Ssql$ & " BEGIN"
            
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
    Sub Sp_Mae()
        
        ' CREATE PROCEDURE cannot sit directly inside an IF, so the definition is passed as text
        ' to sp_executesql and runs only when no procedure named Sp_Mae exists.
        Ssql$ = "IF NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[Sp_Mae]') AND type in (N'P', N'PC'))"
        Ssql$ = Ssql$ & " BEGIN"
        ' The body is inside the N'...' literal, so any single quote added to the body must be
        ' written doubled.
        Ssql$ = Ssql$ & " EXEC sp_executesql @statement = N'CREATE PROCEDURE [Sp_Mae]"
        Ssql$ = Ssql$ & " AS"
        Ssql$ = Ssql$ & " BEGIN"
        Ssql$ = Ssql$ & " update progetti set QuotaOng =0 where quotaong is null "
        Ssql$ = Ssql$ & " update progetti set QuotaTerzi =0 where QuotaTerzi is null "
        Ssql$ = Ssql$ & " update progetti set QuotaVal =0 where QuotaVal is null "
        
        sql = "update BudgetsMae set  QuotaTerzi=0 where quotaterzi is NULL "
        sql = "update BudgetsMae set  QuotaOng=0 where QuotaOng is NULL "
        sql = "update BudgetsMae set  QuotaAltri=0 where QuotaAltri is NULL "
        sql = "update BudgetsMae set  QuotaOngV=0 where QuotaOngV is NULL "
        sql = "update BudgetsMae set  IdContatto=0 where IdContatto is NULL "
        
        
        ' The first End closes the procedure's BEGIN, the quote closes the sp_executesql literal,
        ' and the last End closes the IF block.
        Ssql$ = Ssql$ & " End"
        Ssql$ = Ssql$ & " '"
        Ssql$ = Ssql$ & " End"
        
        EseguiSqlComm(Ssql$)
        ' Sp_Mae runs on every call, even when it already existed, so the zeroing in progetti is
        ' repeated each time.
        EseguiSqlComm("Sp_Mae")
        
    End Sub
    
    
    
End Module
