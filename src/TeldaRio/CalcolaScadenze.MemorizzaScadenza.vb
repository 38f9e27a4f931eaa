' Finds or creates the payment conditions and the collection type used for unpaid and Ri.Ba.
' items, classifies payment conditions and contact types, saves one due-date record per
' transaction, and sums or counts paid instalments and presented Ri.Ba. rows. Every query runs
' through an ADODB recordset on the shared connection cn, and its text is built in the shared
' strings sqlS or sql, so each call overwrites the text an earlier call left there. The
' find-or-create helpers chain together: id_CondizioneInsoluta asks id_TipoInsoluta for the
' collection type first, so the type row exists before the condition that refers to it.
' Memorizza_scadenza reads the source row from rcTemp and the amount from ImportoDebito, writes
' into rrcdScadenza, then passes the saved values to Calcola_scadenza.
Imports System.Data.SqlClient
Imports TeldaRio.VariabiliComuni
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Access
Imports Microsoft.Office.Interop.Word

Partial Module CalcolaScadenze

    ''' <summary>
    ''' Returns the IDPagamento of the payment condition whose type is the one id_TipoInsoluta
    ''' gives. When none exists, it creates a single-instalment condition with every Scadenza offset
    ''' at zero. If several rows match, the first row the recordset yields is used.
    ''' </summary>
    Public Function id_CondizioneInsoluta() As Integer
        id_CondizioneInsoluta = Nothing
        Dim rs As ADODB.Recordset
        ' id_TipoInsoluta runs its own query each time it is called. The second call below finds
        ' the row the first call may have just created, so both calls give the same key.
        sqlS = " select * from CondizioniPagamento where  IdTipoRimessa= " & id_TipoInsoluta()
        rs = New ADODB.Recordset
        ' The keyset cursor and pessimistic lock are what AddNew and Update need here.
        rs.Open(sqlS, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF Then
            ' The new condition has one instalment, and every Scadenza offset, Oltre12 included,
            ' is set to 0.
            rs.AddNew()
            rs!idTipoRimessa = id_TipoInsoluta()
            rs!Descrizione = "Insoluta"
            rs!IDDecorrenza = Id_Vista
            rs!nrRate = 1
            rs!Scadenza1 = 0
            rs!Scadenza2 = 0
            rs!Scadenza3 = 0
            rs!Scadenza4 = 0
            rs!Scadenza5 = 0
            rs!Scadenza6 = 0
            rs!Scadenza7 = 0
            rs!Scadenza8 = 0
            rs!Scadenza9 = 0
            rs!Scadenza10 = 0
            rs!Scadenza11 = 0
            rs!Scadenza12 = 0
            rs!Oltre12 = 0
            rs.Update()
            ' IDPagamento is read after Update, so it holds the key of the row just saved.
            id_CondizioneInsoluta = rs!IDPagamento
        Else
            id_CondizioneInsoluta = rs!IDPagamento
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Uses the same find-or-create pattern, but matches on Scadenza1 = 30 and Scadenza2 = 0 as
    ''' well as type code 2 from id_TipoRiba. Any existing condition with those values is reused,
    ''' whatever its description.
    ''' </summary>
    Public Function id_RibaRiemissione() As Integer
        id_RibaRiemissione = Nothing
        Dim rs As ADODB.Recordset
        sqlS = " select * from CondizioniPagamento where Scadenza1 = 30 and Scadenza2 = 0 and IdTipoRimessa= " & id_TipoRiba()
        rs = New ADODB.Recordset
        rs.Open(sqlS, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF Then
            rs.AddNew()
            rs!idTipoRimessa = id_TipoRiba()
            rs!Descrizione = "Ri.Ba. 30 GG data fattura"
            rs!IDDecorrenza = Id_Vista
            rs!nrRate = 1
            ' These offsets must match the WHERE filter above. Otherwise later calls would miss
            ' the row created here and would add another one each time.
            rs!Scadenza1 = 30
            rs!Scadenza2 = 0
            rs!Scadenza3 = 0
            rs!Scadenza4 = 0
            rs!Scadenza5 = 0
            rs!Scadenza6 = 0
            rs!Scadenza7 = 0
            rs!Scadenza8 = 0
            rs!Scadenza9 = 0
            rs!Scadenza10 = 0
            rs!Scadenza11 = 0
            rs!Scadenza12 = 0
            rs!Oltre12 = 0
            rs.Update()
            id_RibaRiemissione = rs!IDPagamento
        Else
            id_RibaRiemissione = rs!IDPagamento
        End If
        rs.Close()
    End Function


    ''' <summary>
    ''' Fixed code 2. Riba tests the same literal, so the two values must change together.
    ''' </summary>
    Public Function id_TipoRiba() As Integer
        id_TipoRiba = 2
    End Function
    ''' <summary>
    ''' Finds the collection type whose description is exactly 'Insolute' and returns its
    ''' IdTipoRimessa. When none exists, it adds a row with only that description and reads the key
    ''' back after Update.
    ''' </summary>
    Public Function id_TipoInsoluta() As Integer
        id_TipoInsoluta = Nothing
        Dim rs As ADODB.Recordset
        sqlS = " select idtiporimessa, Descrizione from CondizioniPagamentoTipoIncasso where  Descrizione= 'Insolute'"
        rs = New ADODB.Recordset
        rs.Open(sqlS, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF Then
            rs.AddNew()
            rs!Descrizione = "Insolute"
            rs.Update()
            id_TipoInsoluta = rs!IdTipoRimessa
        Else
            id_TipoInsoluta = rs!IdTipoRimessa

        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Returns True only when a condition with key C_Pagamento exists and its IdTipoRimessa is 2. A
    ''' missing condition gives False. The key is concatenated into the SQL text as it stands.
    ''' </summary>
    Public Function Riba(ByRef C_Pagamento As Double) As Boolean
        Dim rs As ADODB.Recordset
        Riba = False
        If IsNt(C_Pagamento) Then Riba = False

        sqlS = " select idtiporimessa from CondizioniPagamento where  IDPagamento= " & C_Pagamento
        rs = New ADODB.Recordset
        ' The lock is read-only. This function only reads the type.
        rs.Open(sqlS, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF Then
            Riba = False
        Else
            If rs!IdTipoRimessa = 2 Then
                Riba = True
            Else
                Riba = False
            End If

        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Makes the same check as Riba but for type code 1. It returns False at once, without
    ''' querying, when IsNt reports the key as empty.
    ''' </summary>
    Public Function Cash(ByRef C_Pagamento As Double) As Boolean
        Dim rs As ADODB.Recordset
        Cash = False
        If IsNt(C_Pagamento) Then Exit Function

        sqlS = " select idtiporimessa from CondizioniPagamento where  IDPagamento= " & C_Pagamento
        rs = New ADODB.Recordset
        rs.Open(sqlS, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF Then
            Cash = False
        Else
            If rs!IdTipoRimessa = 1 Then
                Cash = True
            Else
                Cash = False
            End If

        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Looks up the contact's type through F_IdTipoAnagrafica and returns True for types 1, 6, 8,
    ''' 11, 12, 17, 18 and 20. Every other code, unknown ones included, leaves False. This list must
    ''' stay the same as the one in F_Cliente.
    ''' </summary>
    Public Function Cliente(ByRef C_Contatto) As Boolean
        Dim rsTemp As ADODB.Recordset
        rsTemp = New ADODB.Recordset
        Cliente = False
        If IsNt(C_Contatto) Then
            Cliente = False
            Exit Function
        End If
        ' On any error the message is shown and execution resumes at the next statement, so the
        ' function returns whatever Cliente holds at that point.
        On Error GoTo ERR_F_Cliente
        Cliente = False
        Select Case F_IdTipoAnagrafica(C_Contatto)
            Case 1
                Cliente = True   'Azienda
            Case 2
                Exit Function   'Banca
            Case 3
                Exit Function   'Professionista
            Case 4
                Exit Function   'Ente Pubblico
            Case 5
                Exit Function    'Collegio professionale
            Case 6
                Cliente = True    'Cliente piccolo
            Case 7
                Exit Function    'Fornitore piccolo
            Case 8
                Cliente = True    'Cliente
            Case 9
                Exit Function    'Fornitore
            Case 10
                Exit Function    'Tecnico
            Case 11     '"Dipendente"
                Cliente = True
            Case 12     '"Erario"
                Cliente = True
            Case 13     '"Ditta individuale"
                Exit Function

            Case 14     ' "Persona giuridica"
                Exit Function
            Case 15     '"Persona fisica"
                Exit Function
            Case 16     '"Ente governativo"
                Exit Function
            Case 17     '"Camera di commercio"
                Cliente = True
            Case 18    '"Studio associato"
                Cliente = True
            Case 19    '"Associazioni di categoria / Sindacato"
                Exit Function
            Case 20    '"Istituti Previdenziali"

                Cliente = True
            Case Else
                Exit Function
        End Select

        Exit Function
ERR_F_Cliente:
        MsgBox(Err.Description)
        Resume Next
    End Function



    ''' <summary>
    ''' Applies the same mapping as Cliente to a type code the caller already has, with no database
    ''' lookup. For example, C_Tipo = 8 gives True and 9 gives False.
    ''' </summary>
    Public Function F_Cliente(ByRef C_Tipo) As Boolean
        F_Cliente = False
        On Error GoTo ERR_F_Cliente
        F_Cliente = False
        Select Case C_Tipo
            Case 1
                F_Cliente = True   'Azienda
            Case 2
                Exit Function   'Banca
            Case 3
                Exit Function 'Professionista
            Case 4
                Exit Function  'Ente Pubblico
            Case 5
                Exit Function  'Collegio professionale
            Case 6
                F_Cliente = True  'Cliente piccolo
            Case 7
                Exit Function    'Fornitore piccolo
            Case 8
                F_Cliente = True    'Cliente
            Case 9
                Exit Function    'Fornitore
            Case 10
                Exit Function  'Tecnico
            Case 11     '"Dipendente"
                F_Cliente = True
            Case 12     '"Erario"
                F_Cliente = True
            Case 13     '"Ditta individuale"
                Exit Function
            Case 14     ' "Persona giuridica"
                Exit Function
            Case 15     '"Persona fisica"
                Exit Function
            Case 16     '"Ente governativo"
                Exit Function
            Case 17     '"Camera di commercio"
                F_Cliente = True
            Case 18    '"Studio associato"
                F_Cliente = True
            Case 19    '"Associazioni di categoria / Sindacato"
                Exit Function
            Case 20    'Istituti Previdenziali
                F_Cliente = True
            Case Else
                Exit Function
        End Select

        Exit Function
ERR_F_Cliente:
        MsgBox(Err.Description)
        Resume Next
    End Function
    ''' <summary>
    ''' Saves the due-date header for the transaction in rcTemp into table NomeTabella, then calls
    ''' Calcola_scadenza. It updates the first existing row for that idTransazione, or adds one if
    ''' there is none. Before the call, rcTemp must be on the source row, ImportoDebito must be set
    ''' and rrcdScadenza must be closed, because this sub opens that recordset and closes it at the
    ''' end.
    ''' </summary>
    Public Sub Memorizza_scadenza(ByRef Fisso As Boolean)
        On Error GoTo errMemorizza_scadenza
        TblInput = "SELECT *   From  " & NomeTabella & " where idTransazione = " & rcTemp!idTransazione
        rrcdScadenza.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        With rrcdScadenza
            If rrcdScadenza.EOF Then
                .AddNew()
            Else
                .MoveFirst()
            End If

            ' When the source row has no payment condition, the IDPagamento field is left as it
            ' was and Id_Pagamento starts at 0.
            If Not IsNt(rcTemp!IDPagamento) Then
                Id_Pagamento = rcTemp!IDPagamento
                .Fields!IDPagamento = rcTemp!IDPagamento
            Else
                Id_Pagamento = 0
            End If
            .Fields!idTransazione = rcTemp!idTransazione


            If IsNt(Id_Pagamento) Then Id_Pagamento = 1

            ' The issue date falls back to the transaction date when there is no invoice date. The
            ' registration date is the transaction date in both branches.
            If Not IsNt(rcTemp!DataFattura) Then
                .Fields!DataEmissione = rcTemp!DataFattura
                .Fields!DataRegistrazione = rcTemp!dataTransazione
            Else
                .Fields!DataEmissione = rcTemp!dataTransazione
                .Fields!DataRegistrazione = rcTemp!dataTransazione

            End If

            ' The purchase invoice number is preferred. When it is null, the transaction number is
            ' used instead.
            .Fields!NumeroFattura = rcTemp!NumerofatturaAcquisto
            If IsNt(rcTemp!NumerofatturaAcquisto) Then
                .Fields!NumeroFattura = rcTemp!numerotransazione

            End If
            .Fields!idFornitore = rcTemp!idContatto


            .Fields!ImportoDebito = ImportoDebito
            ' Keeps at most the first 50 characters and then trims surrounding spaces, so a
            ' 60-character text becomes its first 50 characters.
            .Fields!descrizione = Trim(Mid(rcTemp!Description, 1, 50))
            .Fields!Bloccata = 0
            On Error GoTo errMemorizza_scadenza

            ' The first Update saves the row so that it exists before the Riba flag is set and
            ' saved a second time.
            rrcdScadenza.Update()


            If IsNt(.Fields!Bloccata) Then
                .Fields!Bloccata = 0
            End If

            .Fields!Riba = 0
            ' The Riba flag is 1 only when the payment condition in Id_Pagamento is of type 2.
            If Riba(Id_Pagamento) Then
                .Fields!Riba = 1
            End If

            rrcdScadenza.Update()

            ' The values passed to Calcola_scadenza are read back from the saved record, so
            ' idDebito is the key of the row just written.
            C_Contatto = .Fields!idFornitore
            DataEmissione = .Fields!DataEmissione
            id = .Fields!idDebito
            Calcola_scadenza(C_Contatto, ImportoDebito, id, DataEmissione, Id_Pagamento)
        End With

        On Error GoTo errMemorizza_scadenza

        rrcdScadenza.Close()
        Exit Sub

' Resume Next continues after the failing statement, so a failed Open or Update does not stop the
' later steps, including the call to Calcola_scadenza.
errMemorizza_scadenza:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Sums importopagamento over the clientiriba rows for the invoice number that have a
    ''' presentation date. SUM gives null when nothing matches, which leaves the result at 0. For
    ''' example, two presented rows of 100 and 50 give 150.
    ''' </summary>
    Public Function ImportoRibaEmesse(ByRef NumeroFattura As Integer) As Decimal
        Dim rs As ADODB.Recordset
        ImportoRibaEmesse = Nothing
        If IsNt(NumeroFattura) Then Exit Function
        sql = "select "
        sql = sql & vbCrLf & " sum(importopagamento) as Pagato"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " clientiriba"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " numerofattura =" & NumeroFattura
        sql = sql & vbCrLf & " and not datapresentazione is null"
        rs = New ADODB.Recordset
        With rs
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(!Pagato) Then
                    ImportoRibaEmesse = !Pagato
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Sums the positive ImportoPagato amounts of ClientiIncassi rows that join to a ClientiCrediti
    ''' row by IdDebito, for the given transaction. Not (Riba = 1) also drops rows whose Riba is
    ''' null, because in SQL that comparison is unknown. No match leaves 0.
    ''' </summary>
    Public Function ImportoCreditiIncassati(ByRef idtransazione As Double) As Decimal
        Dim rs As ADODB.Recordset
        ImportoCreditiIncassati = Nothing
        If IsNt(idtransazione) Then Exit Function
        sql = "SELECT "
        sql = sql & vbCrLf & " SUM(ClientiIncassi.ImportoPagato) AS Pagato"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " ClientiIncassi"
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " ClientiCrediti ON ClientiIncassi.IdDebito = ClientiCrediti.IdDebito"
        sql = sql & vbCrLf & " Where ("
        ' This query selects on ClientiIncassi.idtransazione, while NumeroRateClientiIncassate
        ' selects on ClientiCrediti.idtransazione.
        sql = sql & vbCrLf & " clientiincassi.idtransazione =" & idtransazione
        sql = sql & vbCrLf & " ) And (ClientiIncassi.ImportoPagato > 0) And (Not (ClientiIncassi.Riba = 1))"
        rs = New ADODB.Recordset
        With rs
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(!Pagato) Then
                    ImportoCreditiIncassati = !Pagato
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Counts presented clientiriba rows by idtransazione, while ImportoRibaEmesse selects by
    ''' invoice number. COUNT(*) always returns one row, so no match gives 0.
    ''' </summary>
    Public Function NumeroRibaEmesse(ByRef idtransazione As Double) As Decimal
        Dim rs As ADODB.Recordset
        Dim Id_T As String
        Id_T = idtransazione
        NumeroRibaEmesse = Nothing
        If IsNt(idtransazione) Then Exit Function
        sql = "select "
        sql = sql & vbCrLf & " COUNT(*) as Pagato"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " clientiriba"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " idtransazione =" & idtransazione
        sql = sql & vbCrLf & " and not datapresentazione is null"
        rs = New ADODB.Recordset
        With rs
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(!Pagato) Then
                    NumeroRibaEmesse = !Pagato
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Counts positive, non-Riba incassi joined to the credits of the transaction. The filter is
    ''' the same as in ImportoCreditiIncassati, and a count of none gives 0.
    ''' </summary>
    Public Function NumeroRateClientiIncassate(ByRef idtransazione As Double) As Decimal
        Dim rs As ADODB.Recordset
        Dim Id_T As String
        Id_T = idtransazione
        NumeroRateClientiIncassate = Nothing
        If IsNt(idtransazione) Then Exit Function
        sql = "SELECT     COUNT(*) AS pagato"
        sql = sql & vbCrLf & " FROM         ClientiIncassi INNER JOIN"
        sql = sql & vbCrLf & " ClientiCrediti ON ClientiIncassi.IdDebito = ClientiCrediti.IdDebito"
        sql = sql & vbCrLf & " WHERE    "
        sql = sql & vbCrLf & " clienticrediti.idtransazione =" & idtransazione
        sql = sql & vbCrLf & " AND (ClientiIncassi.ImportoPagato > 0)  AND not (ClientiIncassi.Riba = 1) "
        rs = New ADODB.Recordset
        With rs
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(!Pagato) Then
                    NumeroRateClientiIncassate = !Pagato
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Counts the rows of the table named in TabRate for the debt that have a positive
    ''' ImportoPagamento. For example, three instalments with one paid and two at 0 give 1. The
    ''' result is an Int16.
    ''' </summary>
    Public Function NumeroRateFornitoriPagate(ByRef idDebito) As Int16
        Dim rs As ADODB.Recordset

        rs = New ADODB.Recordset
        NumeroRateFornitoriPagate = 0
        sql = "SELECT     COUNT(*) AS pagato"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " " & TabRate
        sql = sql & vbCrLf & " WHERE    "
        sql = sql & vbCrLf & " iddebito =" & idDebito
        sql = sql & vbCrLf & " AND ( ImportoPagamento > 0)  "

        With rs
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(!Pagato) Then
                    NumeroRateFornitoriPagate = !Pagato
                End If
            End If
            .Close()
        End With
    End Function

End Module
