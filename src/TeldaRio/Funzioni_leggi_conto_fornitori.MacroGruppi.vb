' Reads single lookup values for accounting setup through the shared ADODB connection cn. Each
' function opens a recordset on a SQL string, takes one field from the first row, closes it, and
' returns a fallback when no row matches. The fallback is 0, an empty string, "A" or 1, depending
' on the function. The functions share the module-level SQL buffers sqll, Ssql and sql, along with
' Id_Progetto and Id_sedeglobale, and ScriviTitolo also uses the shared recordset rrcd1. The
' connection cn must be open before any call, and rrcd1 must be closed when ScriviTitolo starts
' because that method opens it itself.
Imports System.Math
Imports bancheTabelle.Utili
Imports ADODB


Partial Module Funzioni_leggi_conto_fornitori

    ''' <summary>
    ''' Returns the IdGruppo of the received donation whose IdNum is C_Donazione. It returns 0 for
    ''' null input or when no row matches, because the early Exit Function leaves the Integer result
    ''' at its default.
    ''' </summary>
    Public Function F_GruppoProventoDonazione(ByRef C_Donazione) As Integer
        Dim rs As Recordset
        Dim rss As Recordset
        Dim ris As Integer
        ris = 0
        If IsNt(C_Donazione) = True Then Exit Function
        rs = New Recordset
        rss = rs
        ' The inner join keeps a received donation only if its iddonazione matches a row in
        ' donazioniaperte, so a donation without a parent there yields 0.
        rss.Open("SELECT donazioniricevute.* from donazioniaperte inner join donazioniricevute on donazioniaperte.IdNum = donazioniricevute.iddonazione where donazioniricevute.IdNum  = " & C_Donazione, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rss.EOF Then
            ris = rss!IdGruppo
        End If
        rss.Close()
        rss = Nothing
        Return ris
    End Function
    ''' <summary>
    ''' Builds a WHERE clause for contatti that ORs together every idtipoanagrafica of group
    ''' C_Conto. For example, rows 3 and 7 give " where contatti.idtipoanagrafica = 3 or
    ''' contatti.idtipoanagrafica = 7". Null input or no rows give an empty string, which adds no
    ''' filter when appended.
    ''' </summary>
    Public Function F_IdTipo(ByRef C_Conto) As String
        Dim rs As Recordset
        Dim rss As Recordset
        Dim ris As String
        ris = ""
        If IsNt(C_Conto) = True Then Return ris
        rs = New Recordset
        rss = rs
        rss.Open("SELECT * from tipoanagrafica where IdGruppo  = " & C_Conto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' Only the first row starts the text with "where", and the MoveNext here keeps the loop
        ' from adding that row a second time.
        If Not rss.EOF Then
            ris = " where contatti.idtipoanagrafica = " & rss!Idtipoanagrafica
            rss.MoveNext()
        End If
        Do While Not rss.EOF
            ris = ris & " or contatti.idtipoanagrafica = " & rss!Idtipoanagrafica
            rss.MoveNext()
        Loop
        rss.Close()
        rss = Nothing
        Return ris
    End Function


    ''' <summary>
    ''' Returns the IdMacro of the first conti row with the given IdGruppo, or 0 if none. F_IdMacroC
    ''' does the same lookup by IdConto, and F_IdMacroP looks in gruppicoge by IdGruppo.
    ''' </summary>
    Public Function F_IdMacroBI(ByRef C_Conto As Integer) As Integer
        Dim rs As Recordset
        Dim rss As Recordset
        Dim ris As Integer
        ris = 0
        rs = New Recordset
        rss = rs
        rss.Open("SELECT * from conti where IdGruppo  = " & C_Conto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rss.EOF Then
            ris = rss!IdMacro
        End If
        rss.Close()
        rss = Nothing
        Return ris
    End Function
    Public Function F_IdMacroC(ByRef C_Conto As Integer) As Integer
        Dim rs As Recordset
        Dim rss As Recordset
        Dim ris As Integer
        ris = 0
        rs = New Recordset
        rss = rs
        rss.Open("SELECT * from conti where IdConto  = " & C_Conto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rss.EOF Then
            ris = rss!IdMacro
        End If
        rss.Close()
        rss = Nothing
        Return ris
    End Function
    Public Function F_IdMacroP(ByRef C_Conto As Integer) As Integer
        Dim rs As Recordset
        Dim rss As Recordset
        Dim ris As Integer
        ris = 0
        rs = New Recordset
        rss = rs
        rss.Open("SELECT * from gruppicoge where IdGruppo  = " & C_Conto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rss.EOF Then
            ris = rss!IdMacro
        End If
        rss.Close()
        rss = Nothing
        Return ris
    End Function
    ''' <summary>
    ''' Reads the Contatore of datiGenerali row 9 as a Boolean, where 0 gives False and any other
    ''' number gives True.
    ''' </summary>
    Public Function F_UsaPrevisionali() As Boolean
        Dim rs As Recordset
        rs = New Recordset
        F_UsaPrevisionali = False
        rs.Open("select * from datiGenerali where id = 9", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' When the row is missing, it is added with the description "Usa Previsionali" and
        ' Contatore 0. The cursor stays on the new row, so that first call returns False.
        If rs.EOF = True Then
            rs.AddNew()
            rs!descrizione = "Usa Previsionali"
            rs!Contatore = 0
            rs.Update()
        Else
        End If
        F_UsaPrevisionali = rs!Contatore
        rs.Close()
    End Function
    ''' <summary>
    ''' Returns True without querying the database.
    ''' </summary>
    Public Function F_Scadenziari() As Boolean
        Dim rs As Recordset
        rs = New Recordset
        Return True
    End Function
    ''' <summary>
    ''' Works like F_UsaPrevisionali on datiGenerali row 15. If the row is missing, it seeds it with
    ''' the description "Usa C/Transitorio Economico" and Contatore 0.
    ''' </summary>
    Public Function F_UsaCaEconomico() As Boolean
        Dim rs As Recordset
        rs = New Recordset
        F_UsaCaEconomico = False
        rs.Open("select * from datiGenerali where id = 15", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rs.EOF = True Then
            rs.AddNew()
            rs!descrizione = "Usa C/Transitorio Economico"
            rs!Contatore = 0
            rs.Update()
        Else
        End If
        F_UsaCaEconomico = rs!Contatore
        rs.Close()
    End Function

    '******************************************************************************
    '            gestione tipo di conto
    '******************************************************************************
    Public Function F_IdTipoConto(ByRef id, ByRef category) As Integer
        ' Returns the IDTipoConto of the account type whose idfinanziatore is id and whose
        ' BudgetItem matches category, or 0 if none matches.
        Dim rs As Recordset
        Dim ris As Integer
        rs = New Recordset
        ris = 0
        ' Concatenating with "" turns a null category into an empty string, and doubling single
        ' quotes keeps the value inside the SQL literal. Because LIKE is used, any % or _ in
        ' category acts as a pattern.
        sqll = "select * from tipi_di_conto where idfinanziatore = " & id & " and BudgetItem like '" & Replace(category & "", "'", "''") & "'"
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            ris = rs!IDTipoConto
        End If
        rs.Close() : rs = Nothing
        Return ris
    End Function
    '******************************************************************************
    '            gestione titolo di finanziamento
    '******************************************************************************
    Public Function F_IdTitolo(ByRef id, ByRef category) As Integer
        ' Same lookup as F_IdTipoConto, but in ContiTitoli by idprogetto, and returning IDTitolo.
        Dim rs As Recordset
        Dim ris As Integer
        rs = New Recordset
        ris = 0
        sqll = "select * from ContiTitoli where idprogetto = " & id & " and BudgetItem like '" & Replace(category & "", "'", "''") & "'"
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            ris = rs!IDTitolo
        End If
        rs.Close() : rs = Nothing
        Return ris
    End Function
    ' Writes the project's budget title (contititoli) of the category in rs1's current row, from its
    ' category, number, gruppi and sottogruppi: the year's budgets (CaricaBudgets) and an added budget account.
    Public Sub ScriviTitolo(ByVal IdProgetto As Double, ByVal rs1 As Recordset)
        Dim number As String
        ' The BudgetItem key is the category followed by a dot and the number formatted by
        ' FormatIntZero to the Conto_lungo() width. The same formatted text is reused for t2
        ' below. CLng raises an error if Number is not numeric.
        ApriSql.Stringa = rs1!category & "."
        number = rs1!Number

        ApriSql.Stringa = ApriSql.Stringa _
            & FormatIntZero(CLng(number), Conto_lungo(), "0")

        sql = "Select * from contititoli"
        sql = sql & vbCrLf & " where BudgetItem = '" & ApriSql.Stringa & "' and idprogetto = " & IdProgetto

        ' rrcd1 is a module-level recordset that is opened here and closed at the end. ADODB
        ' refuses to open a recordset that is already open, so rrcd1 must be closed on entry.
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' With no matching key a new row is inserted; otherwise the first matching row is
        ' overwritten. Calling again for the same project and category therefore updates the row
        ' instead of duplicating it.
        If rrcd1.EOF Then
            rrcd1.AddNew()
        End If

        rrcd1.Fields("t1").Value = rs1!category
        rrcd1.Fields("Dt1").Value = rs1!gruppi
        rrcd1.Fields("t2").Value = FormatIntZero(CLng(number), Conto_lungo(), "0")
        rrcd1.Fields("Dt2").Value = rs1!sottogruppi

        rrcd1.Fields("budgetitem").Value = ApriSql.Stringa
        ' Titolo takes the Dt2 value, which was just set from sottogruppi.
        rrcd1!Titolo = rrcd1!dt2
        rrcd1.Fields("IdProgetto").Value = IdProgetto
        ' The first Update stores the row so its id can be read back. The second step derives
        ' idtitolo from that id.
        rrcd1.Update()


        ' idtitolo equals id × 1000 + Id_sedeglobale, so id 42 at site 3 gives 42003. Keeping ids
        ' from different sites apart needs Id_sedeglobale below 1000.
        rrcd1.Fields("idtitolo").Value = rrcd1.Fields("id").Value * 1000 + Id_sedeglobale

        rrcd1.Update()

        rrcd1.Close()
    End Sub
    '******************************************************************************
    '            gestione mastri
    '******************************************************************************
    Public Function F_Mastro(ByRef IdGruppo As Integer) As Integer
        ' Returns the IdMacro of the gruppicoge row for IdGruppo, or 0 if none. This is the same
        ' query and result as F_IdMacroP.
        Dim rs As Recordset
        Dim ris As Integer
        rs = New Recordset
        ris = 0
        sqll = "select * from gruppicoge where idgruppo = " & IdGruppo
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            ris = rs!IdMacro
        End If
        rs.Close() : rs = Nothing
        Return ris
    End Function

    ' piano dei contii
    '******************************************************************************
    '            nome sottogruppo piano dei conti
    '******************************************************************************
    Public Function F_IdGruppi(ByRef IdGruppo As Integer) As String
        ' Returns the IdGruppi text of the gruppicoge row. It returns "A" when there is no row or
        ' the field is null.
        Dim rs As Recordset
        Dim ris As String
        rs = New Recordset
        ris = "A"
        sqll = "select * from gruppicoge where idgruppo = " & IdGruppo
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs!IdGruppi) Then
                ris = rs!IdGruppi
            End If
        End If
        rs.Close() : rs = Nothing
        Return ris
    End Function
    ''' <summary>
    ''' Returns the IdGruppo stored in row 32 of bustetabellacontiutili, or 0 when that row is
    ''' absent.
    ''' </summary>
    Private Function F_GruppoInpsLavAutonomi() As Integer
        Dim rs As Recordset
        Dim ris As Integer
        rs = New Recordset
        ris = 0
        sqll = "select * from bustetabellacontiutili where id =32"
        rs.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            ris = rs!IdGruppo
        End If
        rs.Close()
        rs = Nothing
        Return ris
    End Function
    ''' <summary>
    ''' Picks a row of ivaTabellaContiUtili from the VAT type code: A or AR select id 1, V, VR or VD
    ''' select id 2, and C or CR select id 4. For example, "VR" adds " where id = 2".
    ''' </summary>
    Public Function F_GruppoIva(ByRef tipoiva) As Double
        Dim rs As Recordset
        Dim rss As Recordset
        F_GruppoIva = 0
        If IsNt(tipoiva) = True Then Exit Function
        Ssql = "SELECT * FROM ivaTabellaContiUtili"
        ' Any other code adds no WHERE clause, so the IdGruppo of the table's first row is
        ' returned.
        If tipoiva = "A" Or tipoiva = "AR" Then Ssql = Ssql & " where id = 1"
        If tipoiva = "V" Or tipoiva = "VR" Or tipoiva = "VD" Then Ssql = Ssql & " where id = 2"
        If tipoiva = "C" Or tipoiva = "CR" Then Ssql = Ssql & " where id = 4"
        rs = New Recordset
        rss = rs
        rss.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rss.EOF Then
            If Not IsNt(rss!IdGruppo) Then
                F_GruppoIva = rss!IdGruppo
            End If
        End If
        rss.Close()
        rss = Nothing
    End Function
    ''' <summary>
    ''' Returns the IdStato of the site whose idsede is C_Sede. It returns 0 when the site is absent
    ''' or IdStato is null.
    ''' </summary>
    Public Function F_StatoSede(ByRef C_Sede) As Integer
        F_StatoSede = 0
        Dim rs As Recordset
        rs = New Recordset
        rs.Open("SELECT  *  From elencosedi where idsede =  " & C_Sede, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNt(rs!IdStato) Then
                F_StatoSede = rs!IdStato
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Returns the IdGruppo of TabellaContiUtili row 31, or 0 when the row is missing or the field
    ''' is null. The following readers of that table follow the same steps with their own fixed row
    ''' id.
    ''' </summary>
    Public Function F_GruppoProventiDonazioni() As Double
        Dim rs As Recordset
        F_GruppoProventiDonazioni = 0
        rs = New Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 31 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNt(rs!IdGruppo) Then
                F_GruppoProventiDonazioni = rs!IdGruppo
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Same as above for TabellaContiUtili row 32.
    ''' </summary>
    Public Function F_GruppoQuoteOngDonazioni() As Double
        Dim rs As Recordset
        F_GruppoQuoteOngDonazioni = 0
        rs = New Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 32 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNt(rs!IdGruppo) Then
                F_GruppoQuoteOngDonazioni = rs!IdGruppo
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Reads row 33. F_GruppoIrapP below reads row 34 and F_GruppoIrpefLoco reads row 35.
    ''' </summary>
    Public Function F_GruppoIrapE() As Double
        Dim rs As Recordset
        F_GruppoIrapE = 0
        rs = New Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 33 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNt(rs!IdGruppo) Then
                F_GruppoIrapE = rs!IdGruppo
            End If
        End If
        rs.Close()

    End Function
    Public Function F_GruppoIrpefLoco() As Double
        Dim rs As Recordset
        F_GruppoIrpefLoco = 0
        rs = New Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 35 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNt(rs!IdGruppo) Then
                F_GruppoIrpefLoco = rs!IdGruppo
            End If
        End If
        rs.Close()

    End Function
    Public Function F_GruppoIrapP() As Double
        Dim rs As Recordset
        F_GruppoIrapP = 0
        rs = New Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 34 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNt(rs!IdGruppo) Then
                F_GruppoIrapP = rs!IdGruppo
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Reads row 21. Id_GruppoInteressi reads row 25 and Id_GruppoSpeseCC reads row 22.
    ''' </summary>
    Public Function Id_GruppoInteressiMutui() As Double
        Dim rs As Recordset
        Id_GruppoInteressiMutui = 0
        rs = New Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 21 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNt(rs!IdGruppo) Then
                Id_GruppoInteressiMutui = rs!IdGruppo
            End If
        End If
        rs.Close()

    End Function
    Public Function Id_GruppoInteressi() As Double
        Dim rs As Recordset
        Id_GruppoInteressi = 0
        rs = New Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 25 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNt(rs!IdGruppo) Then
                Id_GruppoInteressi = rs!IdGruppo
            End If
        End If
        rs.Close()

    End Function
    Public Function Id_GruppoSpeseCC() As Double
        Dim rs As Recordset
        Id_GruppoSpeseCC = 0
        rs = New Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 22 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNt(rs!IdGruppo) Then
                Id_GruppoSpeseCC = rs!IdGruppo
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Unlike the table readers around it, this falls back to 1 rather than 0. It takes IDPagamento
    ''' from the first datiazienda row, however many rows exist.
    ''' </summary>
    Public Function Id_PagamentoAzienda() As Double
        Dim rs As Recordset
        Id_PagamentoAzienda = 1
        rs = New Recordset
        rs.Open("SELECT  idpagamento from datiazienda ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNt(rs!IDPagamento) Then
                Id_PagamentoAzienda = rs!IDPagamento
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Reads row 23. Id_GruppoSpeseInsolute below reads row 24.
    ''' </summary>
    Public Function Id_GruppoSpeseIncasso() As Double
        Dim rs As Recordset
        Id_GruppoSpeseIncasso = 0
        rs = New Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 23 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNt(rs!IdGruppo) Then
                Id_GruppoSpeseIncasso = rs!IdGruppo
            End If
        End If
        rs.Close()

    End Function
    Public Function Id_GruppoSpeseInsolute() As Double
        Dim rs As Recordset
        Id_GruppoSpeseInsolute = 0
        rs = New Recordset
        rs.Open("SELECT  * From TabellaContiUtili where id = 24 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveFirst()
            If Not IsNt(rs!IdGruppo) Then
                Id_GruppoSpeseInsolute = rs!IdGruppo
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Returns the earliest date recorded for project Id_Progetto in partitadoppia, comparing the
    ''' minimum datatransazione with the minimum DataReport. If Id_Progetto is null, it exits with
    ''' the default Date value.
    ''' </summary>
    Public Function DataMinProgetto() As Date
        Dim rs As Recordset
        rs = New Recordset
        Dim Ssql As String
        If IsNt(Id_Progetto) = True Then Exit Function
        ' The two aggregates return one row even when the project has no entries, with both fields
        ' null in that case. This is why each field is tested with IsNt.
        Ssql = "Select min(datatransazione) as DataRegistrazione, min(DataReport) as DataReport from partitadoppia where IdProgetto=" & Id_Progetto
        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs!DataRegistrazione) Then
                DataMinProgetto = rs!DataRegistrazione
            End If
            If Not IsNt(rs!DataReport) Then
                ' DataReport replaces the registration date when the registration minimum is null
                ' or the report minimum is earlier. A report minimum one month before the
                ' registration minimum is therefore the result.
                If IsNt(rs!DataRegistrazione) OrElse CDate(rs!DataReport) < CDate(rs!DataRegistrazione) Then
                    DataMinProgetto = rs!DataReport
                End If
            End If
        End If
        rs.Close()

        If IsNt(Id_Progetto) Then
            Exit Function
        End If
        ' The same query is run again on the reopened rs, and its values are assigned in the same
        ' way as above.
        Ssql = "Select min(datatransazione) as DataRegistrazione, min(DataReport) as DataReport from partitadoppia where IdProgetto = " & Id_Progetto
        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs!DataRegistrazione) Then
                DataMinProgetto = rs!DataRegistrazione
            End If
            If Not IsNt(rs!DataReport) Then
                If IsNt(rs!DataRegistrazione) OrElse CDate(rs!DataReport) < CDate(rs!DataRegistrazione) Then
                    DataMinProgetto = rs!DataReport
                End If
            End If
        End If
        rs.Close()

        ' When IsNt finds no date, the result falls back to January 1 of the current year.
        If IsNt(DataMinProgetto) Then
            DataMinProgetto = DateSerial(Year(Today), 1, 1)
        End If
    End Function

End Module
