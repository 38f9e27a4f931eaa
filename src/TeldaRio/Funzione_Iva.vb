' Helpers for VAT and accounting work: CreaTemp rebuilds two work tables named after
' ApriSql.NomePc, and every other routine runs one read-only query and returns a single value.
' Each lookup sets a fallback result first, then replaces it with the first row's field when the
' input passes IsNt, a row exists and, in most cases, the field is not null. Several routines
' share the module-level sqlS and RcdIva, and CreaTemp and the Tipo_Iva functions also write to
' ApriSql.Stringa, NomeTemp, NomeTempTotali and ModuliUniversali.TblInput. As a result, callers
' read those names after the call and must not nest calls that share RcdIva.
Imports ADODB
Module Funzione_Iva
    ''' <summary>
    ''' Scratch SQL text used by ImponibileIva, TrattIva, AliquotaIva, ArticoloIva, QuotaDetr,
    ''' F_IvaAcuisti and F_IvaVendite; each call overwrites it, so it never holds a value worth
    ''' keeping between calls.
    ''' </summary>
    Dim sqlS As String
    ''' <summary>
    ''' Recordset shared by Tipo_IvaND, Tipo_IvaPD and Tipo_Iva; each opens and closes it within one
    ''' call, so these calls run one after another and never inside each other.
    ''' </summary>
    Dim RcdIva As New ADODB.Recordset
    ''' <summary>
    ''' Drops and recreates two per-machine tables so each run starts with empty tables whose layout
    ''' matches the column lists below. For a NomePc of PC01 the names are TempLggPC01 and
    ''' TotaliIvaPC01.
    ''' </summary>
    Sub CreaTemp()
        ' The name is kept in both ApriSql.Stringa and NomeTemp, so other code can find this table
        ' after the call.
        ApriSql.Stringa = "TempLgg" & ApriSql.NomePc 'memorizzati i dati originali di addebito/accredito
        NomeTemp = ApriSql.Stringa
        ' From here on any error moves to the next statement, so a DROP of a table that does not
        ' yet exist does not stop the CREATE that follows.
        On Error Resume Next
        sql = " drop TABLE " & ApriSql.Stringa
        EseguiSqlComm(sql)
        ' The statement is built one column per line with vbCrLf. Every entry except the last ends
        ' in a comma, so a column added before Badge needs its own trailing comma.
        sql = " CREATE TABLE " & ApriSql.Stringa + "("
        ' Identity starting at 1 and stepping by 1, so inserts leave this column out and the
        ' server numbers the rows in insert order.
        sql = sql + vbCrLf + " [IDTransazione] int NOT NULL identity(1,1), "
        sql = sql + vbCrLf + " [NumeroTransazioneTemp] nvarchar (50) NULL, "
        sql = sql + vbCrLf + " [NumeroTransazione] int NULL, "
        sql = sql + vbCrLf + " [DataTransazione] smalldatetime NULL, "
        sql = sql + vbCrLf + " [IDConto] int NULL, "
        sql = sql + vbCrLf + " [IDContatto] int NULL, "
        sql = sql + vbCrLf + " [IdValuta] int NULL, "
        sql = sql + vbCrLf + " [ImportoDepositi] money NULL, "
        sql = sql + vbCrLf + " [ImportoPrelievi] money NULL, "
        sql = sql + vbCrLf + " [Description] nvarchar (255) NULL, "
        sql = sql + vbCrLf + " [Ref_Nr] nvarchar (255) NULL, "
        sql = sql + vbCrLf + " [EuroDepositi] money NULL, "
        sql = sql + vbCrLf + " [EuroPrelievi] money NULL, "
        sql = sql + vbCrLf + " [IdProgetto] int NULL, "
        sql = sql + vbCrLf + " [DataReport] smalldatetime NULL, "
        sql = sql + vbCrLf + " [ID_CPartita] int NULL, "
        sql = sql + vbCrLf + " [IDContatto1] int NULL, "
        sql = sql + vbCrLf + " [IdNum] int NULL, "
        sql = sql + vbCrLf + " [IdSede] int NULL, "
        sql = sql + vbCrLf + " [IdProgettoAdmin] int NULL, "
        sql = sql + vbCrLf + " [ProgressivoEuro] money NULL, "
        sql = sql + vbCrLf + " [ProgressivoLocal] money NULL, "
        sql = sql + vbCrLf + " [idGruppo] int NULL, "
        sql = sql + vbCrLf + " [SezIva] int NULL, "
        sql = sql + vbCrLf + " [TipoIva] nvarchar (2) NULL, "
        sql = sql + vbCrLf + " [NumeroFattura] int NULL, "
        sql = sql + vbCrLf + " [NumeroFatturaAcquisto] nvarchar (15) NULL, "
        sql = sql + vbCrLf + " [DataFattura] smalldatetime NULL, "
        sql = sql + vbCrLf + " [TraIva] int NULL, "
        sql = sql + vbCrLf + " [Aliquota] float NULL, "
        sql = sql + vbCrLf + " [QuotaDeduzione] float NULL, "
        sql = sql + vbCrLf + " [TassoCambio] money NULL, "
        sql = sql + vbCrLf + " [IdSedeCompetenza] int NULL, "
        sql = sql + vbCrLf + " [Correzione] int NULL ,"
        sql = sql + vbCrLf + " [spunta] int NULL,"
        sql = sql + vbCrLf + " [definito] int NULL,"
        sql = sql + vbCrLf + " [IdImpegnoDettaglio] int NULL, "
        sql = sql + vbCrLf + " [IdSedeAmm] int NULL, "
        ' The only column other than IDTransazione declared NOT NULL. The default of 1 fills it
        ' when an insert leaves it out, the same value F_PagStandard falls back to.
        sql = sql + vbCrLf + " [idpagamento] int not null default 1, "
        sql = sql + vbCrLf + " [IdAttivita] int NULL, "
        sql = sql + vbCrLf + " [NumeroTransazioneOrigine] int NULL, "
        sql = sql + vbCrLf + " [IdSedeorigine] int NULL, "
        sql = sql + vbCrLf + " [NumeroTransazioneStorno] int NULL, "
        sql = sql + vbCrLf + " [IdSedeStorno] int NULL, "
        sql = sql + vbCrLf + " [Badge] nvarchar (20) NULL "
        sql = sql + vbCrLf + " )"
        EseguiSqlComm(sql)

        ' Second work table, named in the same way as the first. The name is kept in
        ' NomeTempTotali for the code that fills and reads it.
        NomeTempTotali = "TotaliIva" & ApriSql.NomePc
        On Error Resume Next
        ' Under Resume Next, a failed DROP or CREATE here does not raise, so callers cannot tell
        ' from this routine whether the tables exist.
        sql = " drop TABLE " & NomeTempTotali
        EseguiSqlComm(sql)
        sql = " CREATE TABLE " & NomeTempTotali + "("
        sql = sql + vbCrLf + "[Sigla] nvarchar (255) NULL, "
        sql = sql + vbCrLf + "[Descrizione] nvarchar (255) NULL, "
        sql = sql + vbCrLf + "[Aliquota] float NULL, "
        sql = sql + vbCrLf + "[QuotaDeduzione] float NULL, "
        sql = sql + vbCrLf + "[IvaEuro] money NULL, "
        sql = sql + vbCrLf + "[Imponibile] money NULL, "
        sql = sql + vbCrLf + "[IDConto] int NULL, "
        sql = sql + vbCrLf + "[idGruppo] int NULL, "
        sql = sql + vbCrLf + "[TipoIva] nvarchar (2) NULL, "
        sql = sql + vbCrLf + "[TraIva] int NULL, "
        ' The id identity is placed last, so inserts that give values in column order must still
        ' list the columns by name or leave id out.
        sql = sql + vbCrLf + "[id] int NOT NULL identity(1,1)"
        sql = sql + vbCrLf + ")"
        EseguiSqlComm(sql)
    End Sub


    ''' <summary>
    ''' Returns IDPagamento from the first row of datiazienda, or 1 when the table is empty or the
    ''' field is null.
    ''' </summary>
    Function F_PagStandard() As Double
        Dim Rs_x As New ADODB.Recordset
        F_PagStandard = 1
        With Rs_x
            ' The error handler is set only after Open, so a failure to open the query still
            ' raises to the caller.
            .Open("select * from datiazienda ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                ' Once the row exists, an error while reading the field leaves the result at 1.
                On Error Resume Next
                If IsNt(.Fields("IDPagamento").Value) = False Then F_PagStandard = .Fields("IDPagamento").Value
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Looks up a city in comuni and returns its code padded to five digits, or "00000" when the
    ''' name fails IsNt or has no match.
    ''' </summary>
    Function P_Cap(ByRef citta As String) As String
        P_Cap = "00000"
        If IsNt(citta) Then Exit Function

        Dim Rs_x As New ADODB.Recordset
        With Rs_x
            ' The name goes through Controlla_Likestringa before being quoted into a LIKE test.
            ' Without wildcards this matches the whole name, and with several matches the first
            ' row returned by the server is used, since there is no ORDER BY.
            .Open("select * from comuni where DES_COMUNE like '" & Controlla_Likestringa(citta) & "'", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                On Error Resume Next
                If IsNt(.Fields("COD_CAP").Value) = False Then
                    ' Format with "00000" pads a number with leading zeros, so a numeric 187
                    ' becomes 00187.
                    P_Cap = Format(.Fields("COD_CAP").Value, "00000")
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same city match as P_Cap, returning DES_PROVIN or "". There is no error handler here, so a
    ''' query failure raises to the caller.
    ''' </summary>
    Function P_Prov(ByRef citta As String) As String
        Dim Rs_x As New ADODB.Recordset

        P_Prov = ""
        If IsNt(citta) Then Exit Function

        With Rs_x
            .Open("select * from comuni where DES_COMUNE like '" & Controlla_Likestringa(citta) & "'", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                ' A null province keeps the empty-string result, so callers cannot tell a null
                ' field from a missing city.
                If IsNt(.Fields("DES_PROVIN").Value) = False Then
                    P_Prov = .Fields("DES_PROVIN").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Looks up comuni by its IdNum rather than by name and returns DES_PROVIN, or "" when the id
    ''' fails IsNt or no row matches.
    ''' </summary>
    Function P_IdProv(ByRef C_Id As Double) As String
        Dim Rs_x As New ADODB.Recordset

        P_IdProv = ""
        If IsNt(C_Id) Then Exit Function

        With Rs_x
            ' The id is joined into the SQL text as a number, so a whole-number id of 12 gives the
            ' filter IdNum =12.
            .Open("select * from comuni where IdNum =" & C_Id, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(.Fields("DES_PROVIN").Value) = False Then
                    P_IdProv = .Fields("DES_PROVIN").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' City match as in P_Cap, returning IdStato as a Double, with 0 for a name failing IsNt, no
    ''' match or a null field.
    ''' </summary>
    Function P_Stato(ByRef citta As String) As Double
        Dim Rs_x As New ADODB.Recordset

        P_Stato = 0
        If IsNt(citta) Then Exit Function

        With Rs_x
            .Open("select * from comuni where DES_COMUNE like '" & Controlla_Likestringa(citta) & "'", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(.Fields("IdStato").Value) = False Then
                    P_Stato = .Fields("IdStato").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' By-id form of P_Stato: the same 0 fallback, but selected by comuni.IdNum.
    ''' </summary>
    Function P_IdStato(ByRef C_Id As Double) As Double
        Dim Rs_x As New ADODB.Recordset

        P_IdStato = 0
        If IsNt(C_Id) Then Exit Function

        With Rs_x
            .Open("select * from comuni where IdNum =" & C_Id, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(.Fields("IdStato").Value) = False Then
                    P_IdStato = .Fields("IdStato").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Contact lookups from here through F_Intestatario share one pattern: select contatti by
    ''' idcontatto, return one column of the first row, and return "" when the id fails IsNt, no
    ''' contact matches or the column is null.
    ''' </summary>
    Function F_RagioneSociale(ByRef idContatto As Double) As String
        Dim Rs_x As New ADODB.Recordset

        F_RagioneSociale = ""
        If IsNt(idContatto) Then Exit Function

        With Rs_x
            ' With no error handler, an error opening the query or reading the field raises to the
            ' caller.
            .Open("select * from contatti where idcontatto = " & idContatto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(.Fields("nomesocietà").Value) = False Then
                    F_RagioneSociale = .Fields("nomesocietà").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the stored cap text as it is, without the zero padding P_Cap applies.
    ''' </summary>
    Function F_Cap(ByRef idContatto As Double) As String
        Dim Rs_x As New ADODB.Recordset

        F_Cap = ""
        If IsNt(idContatto) Then Exit Function

        With Rs_x
            .Open("select * from contatti where idcontatto = " & idContatto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(.Fields("cap").Value) = False Then
                    F_Cap = .Fields("cap").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' The column name is accented, so it must match the database column exactly.
    ''' </summary>
    Function F_Citta(ByRef idContatto As Double) As String
        Dim Rs_x As New ADODB.Recordset

        F_Citta = ""
        If IsNt(idContatto) Then Exit Function

        With Rs_x
            .Open("select * from contatti where idcontatto = " & idContatto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(.Fields("città").Value) = False Then
                    F_Citta = .Fields("città").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same pattern, reading the Indirizzo column.
    ''' </summary>
    Function F_Indirizzo(ByRef idContatto As Double) As String
        Dim Rs_x As New ADODB.Recordset

        F_Indirizzo = ""
        If IsNt(idContatto) Then Exit Function

        With Rs_x
            .Open("select * from contatti where idcontatto = " & idContatto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(.Fields("Indirizzo").Value) = False Then
                    F_Indirizzo = .Fields("Indirizzo").Value
                End If
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Reads statooprovincia from the contact itself, unlike P_Prov, which reads comuni.
    ''' </summary>
    Function F_Provincia(ByRef idContatto As Double) As String
        Dim Rs_x As New ADODB.Recordset

        F_Provincia = ""
        If IsNt(idContatto) Then Exit Function

        With Rs_x
            .Open("select * from contatti where idcontatto = " & idContatto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(.Fields("statooprovincia").Value) = False Then
                    F_Provincia = .Fields("statooprovincia").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the stato description linked to the contact through its idstato.
    ''' </summary>
    Function F_DescStatoContatto(ByRef idContatto As Double) As String
        Dim Rs_x As New ADODB.Recordset

        F_DescStatoContatto = ""
        If IsNt(idContatto) Then Exit Function

        With Rs_x
            ' Because of the inner join, a contact whose idstato has no row in stati gives an
            ' empty result and therefore "". Unlike its neighbours, this function has no null
            ' check on the field.
            .Open("select descstato from contatti inner join stati on stati.idstato=contatti.idstato where idcontatto = " & idContatto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                F_DescStatoContatto = .Fields("DescStato").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the stored Abi text, or "".
    ''' </summary>
    Function F_abi(ByRef idContatto As Double) As String
        Dim Rs_x As New ADODB.Recordset

        F_abi = ""
        If IsNt(idContatto) Then Exit Function

        With Rs_x
            .Open("select * from contatti where idcontatto = " & idContatto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(.Fields("Abi").Value) = False Then
                    F_abi = .Fields("Abi").Value
                End If
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Returns the stored Cab text, or "".
    ''' </summary>
    Function F_cab(ByRef idContatto As Double) As String
        Dim Rs_x As New ADODB.Recordset

        F_cab = ""
        If IsNt(idContatto) Then Exit Function

        With Rs_x
            .Open("select * from contatti where idcontatto = " & idContatto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(.Fields("Cab").Value) = False Then
                    F_cab = .Fields("Cab").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the stored ccorrente text, or "".
    ''' </summary>
    Function F_CCorrente(ByRef idContatto As Double) As String
        Dim Rs_x As New ADODB.Recordset

        F_CCorrente = ""
        If IsNt(idContatto) Then Exit Function

        With Rs_x
            .Open("select * from contatti where idcontatto = " & idContatto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(.Fields("ccorrente").Value) = False Then
                    F_CCorrente = .Fields("ccorrente").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the stored Cin text, or "".
    ''' </summary>
    Function F_Cin(ByRef idContatto As Double) As String
        Dim Rs_x As New ADODB.Recordset

        F_Cin = ""
        If IsNt(idContatto) Then Exit Function

        With Rs_x
            .Open("select * from contatti where idcontatto = " & idContatto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(.Fields("Cin").Value) = False Then
                    F_Cin = .Fields("Cin").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the stored IBAN text, or "".
    ''' </summary>
    Function F_IBAN(ByRef idContatto As Double) As String
        Dim Rs_x As New ADODB.Recordset

        F_IBAN = ""
        If IsNt(idContatto) Then Exit Function

        With Rs_x
            .Open("select * from contatti where idcontatto = " & idContatto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(.Fields("IBAN").Value) = False Then
                    F_IBAN = .Fields("IBAN").Value
                End If
            End If
            .Close()
        End With
    End Function
    Function F_Intestatario(ByRef idContatto As Double) As String
        Dim Rs_x As New ADODB.Recordset

        F_Intestatario = ""
        If IsNt(idContatto) Then Exit Function

        With Rs_x
            .Open("select * from contatti where idcontatto = " & idContatto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                ' Intestatario takes priority when present. Otherwise the company name is used, so
                ' the result is empty only when both are missing or the contact does not exist.
                If Not IsNt(.Fields("Intestatario").Value) Then
                    F_Intestatario = .Fields("Intestatario").Value
                Else
                    ' This fallback field is assigned without a null check of its own.
                    F_Intestatario = .Fields("nomesocietà").Value
                End If
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Functions down to F_contoRivalsaINPS each read idconto from one fixed row of
    ''' tabellacontiutilifatture, chosen by id, and return 0 when it is null.
    ''' </summary>
    Function F_contoVendite() As Integer
        Dim RecordsetR As New ADODB.Recordset

        F_contoVendite = 0
        With RecordsetR
            ' The field is read without an EOF check, so the row with id=1 is expected to exist.
            ' With no error handler, a missing row raises to the caller.
            .Open("select * from tabellacontiutilifatture where id=1", cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            If IsNt(.Fields("idconto").Value) = False Then F_contoVendite = .Fields("idconto").Value
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same lookup on the row with id=2.
    ''' </summary>
    Function F_contoFatturaSpese() As Integer
        Dim RecordsetR As New ADODB.Recordset

        F_contoFatturaSpese = 0
        With RecordsetR
            .Open("select * from tabellacontiutilifatture where id=2", cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            If IsNt(.Fields("idconto").Value) = False Then F_contoFatturaSpese = .Fields("idconto").Value
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same lookup on the row with id=3.
    ''' </summary>
    Function F_contoSpeseIncasso() As Integer
        Dim RecordsetR As New ADODB.Recordset

        F_contoSpeseIncasso = 0
        With RecordsetR
            .Open("select * from tabellacontiutilifatture where id=3", cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            If IsNt(.Fields("idconto").Value) = False Then F_contoSpeseIncasso = .Fields("idconto").Value
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same lookup on the row with id=4.
    ''' </summary>
    Function F_contoSpeseSpedizione() As Integer
        Dim RecordsetR As New ADODB.Recordset

        F_contoSpeseSpedizione = 0
        With RecordsetR
            .Open("select * from tabellacontiutilifatture where id=4", cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            If IsNt(.Fields("idconto").Value) = False Then F_contoSpeseSpedizione = .Fields("idconto").Value
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same lookup on the row with id=6.
    ''' </summary>
    Function F_contoRitenuteCollaborazioni() As Integer
        Dim RecordsetR As New ADODB.Recordset

        F_contoRitenuteCollaborazioni = 0
        With RecordsetR
            .Open("select * from tabellacontiutilifatture where id=6", cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            If IsNt(.Fields("idconto").Value) = False Then F_contoRitenuteCollaborazioni = .Fields("idconto").Value
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same lookup on the row with id=7.
    ''' </summary>
    Function F_contoRivalsaINPS() As Integer
        Dim RecordsetR As New ADODB.Recordset

        F_contoRivalsaINPS = 0
        With RecordsetR
            .Open("select * from tabellacontiutilifatture where id=7", cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            ' Like the functions above, a null value keeps the fallback of 0.
            If IsNt(.Fields("idconto").Value) = False Then F_contoRivalsaINPS = .Fields("idconto").Value
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Returns True unless an ivatrattamento row with the given IdNum exists and its tipo is not 2.
    ''' A missing row or an input failing IsNt also gives True.
    ''' </summary>
    Function ImponibileIva(ByRef Trattamento As Integer) As Boolean
        Dim Rs_x As New ADODB.Recordset

        ImponibileIva = True
        If IsNt(Trattamento) Then Exit Function

        sqlS = "select * from ivatrattamento where IdNum = " & Trattamento
        With Rs_x
            .Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                ' Only tipo 2 keeps True. For example, a row with tipo 4 returns False.
                If .Fields("tipo").Value = 2 Then
                    ImponibileIva = True
                Else
                    ImponibileIva = False
                End If
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Returns the contact's IdTraIva, with different fallbacks: 0 for an input failing IsNt or a
    ''' contact whose IdTraIva is null, and 2 when no contact matches.
    ''' </summary>
    Function TrattIva(ByRef C_Cliente As Integer) As Integer
        Dim Rs_Contatti As New ADODB.Recordset

        TrattIva = 0
        If IsNt(C_Cliente) Then Exit Function

        sqlS = "select idtraiva from contatti where idcontatto = " & C_Cliente
        With Rs_Contatti
            .Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            ' Only the no-row case takes the else branch, so an existing contact with a null
            ' IdTraIva still returns 0, not 2.
            If Not .EOF Then
                If IsNt(.Fields("IdTraIva").Value) = False Then TrattIva = .Fields("IdTraIva").Value
            Else
                TrattIva = 2 'imposto tratto iva italia esente e non imp
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns IdTipo from the first row of IvaAliquotaStandard, falling back to 2, the same value
    ''' TrattIva uses for an unknown contact.
    ''' </summary>
    Function Id_TraIvaStandard() As Integer
        Dim rstCliente As New ADODB.Recordset
        Id_TraIvaStandard = 2
        With rstCliente
            ' The handler is set before Open, so a missing table or failed query also leaves the
            ' result at 2 instead of raising.
            On Error Resume Next
            .Open("select * from IvaAliquotaStandard  ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(rstCliente.Fields("IdTipo").Value) = False Then
                    Id_TraIvaStandard = rstCliente.Fields("IdTipo").Value
                End If
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Same shape as Id_TraIvaStandard but reads IvaTraCorrispettivi, again with 2 as the fallback
    ''' and errors skipped.
    ''' </summary>
    Function F_TraivaCorr() As Integer
        Dim rstCliente As New ADODB.Recordset
        F_TraivaCorr = 2
        With rstCliente
            On Error Resume Next
            .Open("select * from IvaTraCorrispettivi  ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(rstCliente.Fields("IdTipo").Value) = False Then
                    F_TraivaCorr = rstCliente.Fields("IdTipo").Value
                End If
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Reads Aliquota from the same IvaAliquotaStandard row that Id_TraIvaStandard reads IdTipo
    ''' from.
    ''' </summary>
    Function Id_AliquotaStandard() As Integer
        Dim rstCliente As New ADODB.Recordset
        ' Fallback used when the table is empty, the query fails or Aliquota is null.
        Id_AliquotaStandard = 21
        With rstCliente
            On Error Resume Next
            .Open("select * from IvaAliquotaStandard  ", cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                If IsNt(rstCliente.Fields("Aliquota").Value) = False Then
                    ' The result is an Integer, so a fractional value is rounded on assignment
                    ' using banker's rounding: 10.5 becomes 10 and 11.5 becomes 12.
                    Id_AliquotaStandard = rstCliente.Fields("Aliquota").Value
                End If
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Joins the treatment to its type and returns Aliquota only when the type's Sigla is I, P or
    ''' F. Any other sigla, a missing row or an input failing IsNt gives 0.
    ''' </summary>
    Function AliquotaIva(ByRef Trattamento As Double) As Integer
        AliquotaIva = 0
        On Error Resume Next
        Dim Rs_x As New ADODB.Recordset
        If IsNt(Trattamento) Then Exit Function
        sqlS = "SELECT Aliquota, IvaTipoTrattamento.sigla "
        sqlS = sqlS & " From IvaTrattamento "
        sqlS = sqlS & " inner join IvaTipoTrattamento on"
        sqlS = sqlS & " IvaTipoTrattamento.tipo = ivatrattamento.tipo"
        sqlS = sqlS & " where IvaTrattamento.IdNum =" & Trattamento
        With Rs_x
            .Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            ' With Resume Next set above, an error in this test or in the assignment leaves the
            ' function still returning a number instead of raising.
            If Not .EOF And ((.Fields("Sigla").Value = "I" Or .Fields("Sigla").Value = "P") Or .Fields("Sigla").Value = "F") Then
                ' The Integer return type rounds a fractional rate in the same way as
                ' Id_AliquotaStandard.
                AliquotaIva = .Fields("Aliquota").Value
            Else
                AliquotaIva = 0
            End If

            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same join and sigla test as AliquotaIva, but returns the Articolo column as text.
    ''' </summary>
    Function ArticoloIva(ByRef Trattamento As Double) As String
        ' The numeric 0 is converted to the string "0", so callers receive "0", not "", when there
        ' is no result.
        ArticoloIva = 0
        On Error Resume Next
        Dim Rs_x As New ADODB.Recordset
        If IsNt(Trattamento) Then Exit Function

        sqlS = "SELECT * "
        sqlS = sqlS & " From IvaTrattamento "
        sqlS = sqlS & " inner join IvaTipoTrattamento on"
        sqlS = sqlS & " IvaTipoTrattamento.tipo = ivatrattamento.tipo"
        sqlS = sqlS & " where IvaTrattamento.IdNum =" & Trattamento
        With Rs_x
            .Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not .EOF And ((.Fields("Sigla").Value = "I" Or .Fields("Sigla").Value = "P") Or .Fields("Sigla").Value = "F") Then
                ArticoloIva = .Fields("Articolo").Value
            Else
                ArticoloIva = 0
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Returns QuotaDetrazione for the treatment, or 100 when the input fails IsNt, no row matches
    ''' or the query fails under Resume Next.
    ''' </summary>
    Function QuotaDetr(ByRef Trattamento As Double) As Integer
        QuotaDetr = 100

        On Error Resume Next
        Dim Rs_x As New ADODB.Recordset
        If IsNt(Trattamento) Then Exit Function

        sqlS = "SELECT QuotaDetrazione "
        sqlS = sqlS & " From IvaTrattamento "
        sqlS = sqlS & " where IvaTrattamento.IdNum =" & Trattamento
        With Rs_x
            .Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            ' A row is found by IdNum alone, with no type join, so unlike AliquotaIva any
            ' treatment row gives its own value.
            If Not .EOF Then
                QuotaDetr = .Fields("quotadetrazione").Value
            End If

            .Close()
        End With
    End Function


    ''' <summary>
    ''' Returns the IdNum of the first ivatrattamento row with tipo 4 and articolo 10, or 0 when
    ''' there is none or the query fails.
    ''' </summary>
    Function id_TraivaEsente10() As Integer
        id_TraivaEsente10 = 0
        On Error Resume Next
        Dim rstCliente As New ADODB.Recordset
        With rstCliente
            .Open("select * from ivatrattamento where tipo = 4 and articolo = 10 ", cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                id_TraivaEsente10 = rstCliente.Fields("IdNum").Value
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Same search for tipo 5 and articolo 15, with the same 0 fallback.
    ''' </summary>
    Function id_TraivaEscluso15() As Integer
        id_TraivaEscluso15 = 0
        On Error Resume Next
        Dim Rs_x As New ADODB.Recordset
        With Rs_x
            .Open("select * from ivatrattamento where tipo = 5 and articolo = 15 ", cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            If Not .EOF Then
                id_TraivaEscluso15 = Rs_x.Fields("IdNum").Value
            End If
            .Close()
        End With
    End Function


    ''' <summary>
    ''' Reads idconto from the row with id 1 of ivaTabellaContiUtili, or 0 when it is null, missing
    ''' or unreadable.
    ''' </summary>
    Function F_IvaAcuisti() As Integer
        Dim Rs_X As New ADODB.Recordset

        F_IvaAcuisti = 0
        On Error Resume Next
        sqlS = "SELECT idconto FROM ivaTabellaContiUtili"
        sqlS = sqlS & " where id = 1"
        With Rs_X
            .Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            ' On an empty result MoveFirst raises. Resume Next skips it, and the field read that
            ' follows fails as well, so the result stays 0.
            .MoveFirst()
            If IsNt(.Fields("idconto").Value) = False Then F_IvaAcuisti = .Fields("idconto").Value
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same lookup as F_IvaAcuisti on the row with id 2.
    ''' </summary>
    Function F_IvaVendite() As Integer
        Dim Rs_X As New ADODB.Recordset

        F_IvaVendite = 0
        On Error Resume Next
        sqlS = "SELECT idconto FROM ivaTabellaContiUtili"
        sqlS = sqlS & " where id = 2"
        With Rs_X
            .Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            .MoveFirst()
            If IsNt(.Fields("idconto").Value) = False Then F_IvaVendite = .Fields("idconto").Value
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Returns the IdNum of the first ivatrattamento row with tipo 98, or 0 when there is none. The
    ''' query text is also left in ModuliUniversali.TblInput.
    ''' </summary>
    Function Tipo_IvaND() As Double
        Dim rst_x As New ADODB.Connection

        Tipo_IvaND = 0
        ModuliUniversali.TblInput = "Select * from ivatrattamento where tipo = 98"
        ' Open runs before the error handler is set, so a query failure raises. An error here also
        ' leaves the shared RcdIva unopened.
        RcdIva.Open(ModuliUniversali.TblInput, ModuliUniversali.cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        ' Once the recordset is open, an empty result only makes the field read fail silently,
        ' keeping 0, and Close still runs so RcdIva is ready for the next call.
        On Error Resume Next
        Tipo_IvaND = RcdIva.Fields("IdNum").Value
        RcdIva.Close()
    End Function
    ''' <summary>
    ''' Same as Tipo_IvaND for tipo 97, using the same shared recordset and TblInput.
    ''' </summary>
    Function Tipo_IvaPD() As Double
        Dim rst_x As New ADODB.Connection

        Tipo_IvaPD = 0
        ModuliUniversali.TblInput = "Select * from ivatrattamento where tipo = 97"
        RcdIva.Open(ModuliUniversali.TblInput, ModuliUniversali.cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        On Error Resume Next
        Tipo_IvaPD = RcdIva.Fields("IdNum").Value
        RcdIva.Close()
    End Function
    ''' <summary>
    ''' Same as Tipo_IvaND for tipo 99. Its open-before-handler order means only the field read is
    ''' shielded from errors.
    ''' </summary>
    Function Tipo_Iva() As Double
        Dim rst_x As New ADODB.Connection

        Tipo_Iva = 0
        ModuliUniversali.TblInput = "Select * from ivatrattamento where tipo = 99"
        RcdIva.Open(ModuliUniversali.TblInput, ModuliUniversali.cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        On Error Resume Next
        Tipo_Iva = RcdIva.Fields("IdNum").Value
        RcdIva.Close()
    End Function
End Module
