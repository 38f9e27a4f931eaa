Module Crea_sp
    Dim Ssql As String

    ''' <summary>
    ''' Rebuilds ElencoTabelle from scratch on every call, so IdNum restarts at 1.
    ''' </summary>
    Public Sub CreaElencoTabelle()

        ' Resume Next lets the DROP fail on the first run, when the table does not exist yet.
        On Error Resume Next

        sql = "DROP TABLE ElencoTabelle "
        cn.Execute(sql)

        sql = "CREATE TABLE ElencoTabelle ("
        sql = sql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        sql = sql & vbCrLf & " ,TABLE_CATALOG NVarchar(255) NULL"
        sql = sql & vbCrLf & " ,TABLE_SCHEMA NVarchar(255) NULL"
        sql = sql & vbCrLf & " ,TABLE_NAME NVarchar(255) NULL"
        sql = sql & vbCrLf & " ,TABLE_TYPE NVarchar(255) NULL"
        sql = sql & vbCrLf & " )"
        cn.Execute(sql)




        ' ElencoTabelle already exists at this point, so it appears in its own list.
        sql = "INSERT INTO ElencoTabelle (TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE)"
        sql = sql & "SELECT     TOP (100) PERCENT TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE"
        sql = sql & vbCrLf & "From INFORMATION_SCHEMA.Tables"
        ' The ORDER BY makes IdNum follow alphabetical table-name order.
        sql = sql & vbCrLf & "ORDER BY TABLE_NAME"

        cn.Execute(sql)

    End Sub

End Module
