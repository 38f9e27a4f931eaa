' Answers date-range and account-classification questions against the accounting database through
' ADODB recordsets on the shared connection cn. The date functions take minima and maxima of
' transaction and report dates from partitadoppia, scoped by the current Id_Progetto or
' Id_gruppoMastro when those are set, and fall back to fiscal-year or fixed dates when nothing is
' found. The classification functions look up a row in conti or gruppicoge and test IdMacro,
' sometimes together with the prefix of the IdGruppi code. A last group reads configured group ids
' from TabellaContiUtiliTransfersHq by fixed row id. Each function declares its own local
' recordset, so no recordset is shared between calls.
Imports ADODB

Partial Module Funzioni_leggi_conto_fornitori

    ''' <summary>
    ''' Returns the earliest date for the current project as the lower of the minimum transaction
    ''' date and the minimum report date. Without a project it returns F_DataEsercizio, and when the
    ''' project has no dates at all it returns January 1 of the current year.
    ''' </summary>
    Public Function DataMinimaProgetto() As Date
        Dim rs As New Recordset
        If IsNt(Id_Progetto) Then
            DataMinimaProgetto = F_DataEsercizio
            Exit Function
        End If

        ' Any error from here on jumps to the label at the end, so the caller gets whatever date
        ' was assigned before the failure, and the recordset may be left open.
        On Error GoTo Errore_Funzione_DataMinimaProgetto
        Dim Sql As String = "Select min(datatransazione) as DataRegistrazione from partitadoppia where IdProgetto = " & Id_Progetto
        rs.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If rs.EOF = False Then
            If Not IsNt(rs.Fields("DataRegistrazione").Value) Then
                DataMinimaProgetto = rs.Fields("DataRegistrazione").Value
            End If
        End If
        rs.Close()

        ' The same Recordset object can be opened again only because it was closed just above.
        Sql = "Select min(DataReport) as DataReport from partitadoppia where IdProgetto = " & Id_Progetto
        rs.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If rs.EOF = False Then
            If Not IsNt(rs.Fields("DataReport").Value) Then
                ' The report date replaces the transaction date when it is earlier or when no
                ' transaction date was found, so the result is the earlier of the two minima.
                If IsNt(DataMinimaProgetto) OrElse CDate(rs.Fields("DataReport").Value) < DataMinimaProgetto Then DataMinimaProgetto = rs.Fields("DataReport").Value
            End If
        End If
        rs.Close()

        If IsNt(DataMinimaProgetto) Then
            DataMinimaProgetto = DateSerial(Year(Today), 1, 1)
        End If
Errore_Funzione_DataMinimaProgetto:
    End Function

    ''' <summary>
    ''' Returns the latest date for the current project as the later of the newest transaction date
    ''' and the newest report date. It falls back to F_DataEsercizio both when no project is
    ''' selected and when nothing is found. Example: newest transaction in June and newest report in
    ''' September give September.
    ''' </summary>
    Public Function DataMaxProgetto() As Date
        Dim rs As New Recordset
        If IsNt(Id_Progetto) Then
            DataMaxProgetto = F_DataEsercizio()
            Exit Function
        End If

        On Error GoTo Errore_Funzione_DataMaxProgetto
        ' Instead of using max(), the rows are sorted newest first and only the first row is read,
        ' which gives the same maximum.
        Dim Sql As String = "Select datatransazione as DataRegistrazione from partitadoppia where IdProgetto = " & Id_Progetto
        Sql = Sql & " order by datatransazione desc"
        rs.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If rs.EOF = False Then
            If Not IsNt(rs.Fields("DataRegistrazione").Value) Then
                ' in variabile data datamassima carico quella della registrayzione
                DataMaxProgetto = rs.Fields("DataRegistrazione").Value
            End If
        End If
        rs.Close()

        Sql = "Select DataReport from partitadoppia where IdProgetto = " & Id_Progetto
        Sql = Sql & " order by DataReport desc"
        rs.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If rs.EOF = False Then
            If Not IsNt(rs.Fields("DataReport").Value) Then
                ' Mentre la data attuale e superiort salvo la data reporta
                If CDate(rs.Fields("DataReport").Value) > DataMaxProgetto Then DataMaxProgetto = rs.Fields("DataReport").Value
            End If
        End If
        rs.Close()

        If IsNt(DataMaxProgetto) Then
            DataMaxProgetto = F_DataEsercizio()
        End If
Errore_Funzione_DataMaxProgetto:
    End Function

    ''' <summary>
    ''' Applies the same earliest-of-two-minima rule as DataMinimaProgetto, but over the whole
    ''' partitadoppia table in one query that returns both minima. It has no error handler, so a
    ''' failed query raises to the caller. An empty table yields the fixed fallback date set below.
    ''' </summary>
    Public Function DataMinima() As Date
        Dim rs As New Recordset

        Dim Sql As String = "Select min(datatransazione) as DataRegistrazione, min(DataReport) as DataReport from partitadoppia "
        rs.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If rs.EOF = False Then
            If Not IsNt(rs.Fields("DataRegistrazione").Value) Then
                DataMinima = rs.Fields("DataRegistrazione").Value
            End If
            If Not IsNt(rs.Fields("DataReport").Value) Then
                ' The report minimum wins when the transaction minimum is null or later. For
                ' example, transactions starting in March and reports starting in February give
                ' February.
                If IsNt(rs.Fields("DataRegistrazione").Value) OrElse rs.Fields("DataReport").Value < rs.Fields("DataRegistrazione").Value Then DataMinima = rs.Fields("DataReport").Value
            End If
        End If
        rs.Close()
        If IsNt(DataMinima) Then
            DataMinima = DateSerial(2000, 1, 1)
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' A balance date from F_DataBilancio short-circuits everything else. Otherwise the global
    ''' earliest date is computed first. When a mastro group is selected, that value is then
    ''' replaced by the group's earliest date, further narrowed to the current project if one is
    ''' set.
    ''' </summary>
    Function DataMinimaGruppo() As Date
        Dim rs As New Recordset

        If Not IsNt(F_DataBilancio) Then
            ' Se ho une bilancio prendo questo come data minima
            DataMinimaGruppo = F_DataBilancio
            ' Jumping to the final label also skips the January 1 default, so the balance date is
            ' returned unchanged.
            GoTo Errore_Funzione_DataMinimaGruppo
        End If

        Dim Sql As String = "Select min(datatransazione) as DataRegistrazione, min(DataReport) as DataReport from partitadoppia "
        rs.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If rs.EOF = False Then
            If Not IsNt(rs.Fields("DataRegistrazione").Value) Then
                DataMinimaGruppo = rs.Fields("DataRegistrazione").Value
            End If
            If Not IsNt(rs.Fields("DataReport").Value) Then
                If IsNt(rs.Fields("DataRegistrazione").Value) OrElse CDate(rs.Fields("DataReport").Value) < CDate(rs.Fields("DataRegistrazione").Value) Then DataMinimaGruppo = rs.Fields("DataReport").Value
            End If
        End If
        rs.Close()

        ' With no group selected, the global minimum computed above is the result.
        If IsNt(Id_gruppoMastro) Then GoTo Valore_Predefinito_DataMinimaGruppo

        Sql = "Select min(datatransazione) as DataRegistrazione, min(DataReport) as DataReport from partitadoppia where idgruppo = " & Id_gruppoMastro
        If Not IsNt(Id_Progetto) Then
            Sql = Sql & " and IdProgetto = " & Id_Progetto
        End If
        rs.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        ' Values are overwritten only when the group query returns non-null fields. A group with
        ' no rows therefore keeps the global minimum from the first query instead of falling to
        ' the default.
        If rs.EOF = False Then
            If Not IsNt(rs.Fields("DataRegistrazione").Value) Then
                ' metto in min il record più basso del mastro 
                DataMinimaGruppo = rs.Fields("DataRegistrazione").Value
            End If
            If Not IsNt(rs.Fields("DataReport").Value) Then
                ' Mentre se ce un report più basso della registrazione carico il report, accertati della più piccola data 
                If IsNt(rs.Fields("DataRegistrazione").Value) OrElse CDate(rs.Fields("DataReport").Value) < CDate(rs.Fields("DataRegistrazione").Value) Then DataMinimaGruppo = rs.Fields("DataReport").Value
            End If
        End If
        rs.Close()

Valore_Predefinito_DataMinimaGruppo:
        If IsNt(DataMinimaGruppo) Then
            DataMinimaGruppo = DateSerial(Year(Today), 1, 1)
        End If

Errore_Funzione_DataMinimaGruppo:
        Exit Function
    End Function
    ''' <summary>
    ''' Builds one line of bank details from the first row of datiazienda, in the shape holder c/o
    ''' bank ABI value CAB value c/c account-Cin. An empty table yields an empty string.
    ''' </summary>
    Function LeggiBanca() As String

        Dim rsa As New Recordset
        ' With Resume Next, a failed Open or field read is skipped rather than raised, so the
        ' result can be empty or partial.
        On Error Resume Next
        'Legge intestatario della banca

        rsa.Open("datiazienda", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rsa.EOF Then
            LeggiBanca = ""
        Else
            LeggiBanca = rsa.Fields("Intestatario").Value & " c/o " & rsa.Fields("Banca").Value & " ABI " & rsa.Fields("Abi").Value & " CAB " & rsa.Fields("Cab").Value & " c/c " & rsa.Fields("ccorrente").Value & "-" & rsa.Fields("Cin").Value

        End If
        rsa.Close()

    End Function

    ''' <summary>
    ''' Returns True when the account's conti row has IdMacro 1 and an IdGruppi code starting with
    ''' C.IV, for example C.IV.2. A null argument, a missing row or any error leaves False.
    ''' </summary>
    Public Function F_Finanziario(ByRef C_Conto) As Boolean
        Dim rs As New Recordset
        F_Finanziario = False
        On Error Resume Next
        'Riceve conto in ingresso e conrolla se il conto e finanziario
        If IsNt(C_Conto) Then Exit Function

        ' Converting through CDbl with the invariant culture keeps a dot as the decimal separator
        ' in the SQL text, so 12.5 is sent as 12.5 and never as 12,5 under a comma-decimal locale.
        rs.Open("select * from conti where IdGruppo = " & CDbl(C_Conto).ToString(Globalization.CultureInfo.InvariantCulture), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If Not IsNt(rs.Fields("IdGruppi").Value) Then
                'Se conto attivo
                If rs.Fields("IdMacro").Value = 1 And rs.Fields("IdGruppi").Value Like "C.IV*" Then F_Finanziario = True

            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Counts the rows of DonazioniAperte and returns True when the count row comes back with a
    ''' non-null NumeroR. A failed query leaves the preset False.
    ''' </summary>
    Public Function F_EsisteSAD() As Boolean
        Dim rs As New Recordset
        Dim Sql As String
        F_EsisteSAD = False


        On Error Resume Next

        Sql = "SELECT COUNT(IdNum) AS NumeroR FROM  DonazioniAperte"
        rs.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If rs.EOF = False Then
            If Not IsNt(rs.Fields("NumeroR").Value) Then
                F_EsisteSAD = True
            End If
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Returns True when the account's IdMacro is 1 or 4, which is exactly the union of F_Provento
    ''' (1) and F_EconomicoCosto (4).
    ''' </summary>
    Public Function F_Economico(ByRef C_Conto) As Boolean
        Dim rs As New Recordset
        F_Economico = False
        On Error Resume Next
        If IsNt(C_Conto) Then Exit Function

        rs.Open("select IdMacro from conti where IdGruppo = " & CDbl(C_Conto).ToString(Globalization.CultureInfo.InvariantCulture), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If Not IsNt(rs.Fields("IdMacro").Value) Then
                If rs.Fields("IdMacro").Value = 1 Or rs.Fields("IdMacro").Value = 4 Then F_Economico = True

            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Narrower than F_Economico: only IdMacro 4 qualifies.
    ''' </summary>
    Public Function F_EconomicoCosto(ByRef C_Conto) As Boolean
        Dim rs As New Recordset
        F_EconomicoCosto = False
        On Error Resume Next
        If IsNt(C_Conto) Then Exit Function

        rs.Open("select IdMacro from conti where IdGruppo = " & CDbl(C_Conto).ToString(Globalization.CultureInfo.InvariantCulture), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If Not IsNt(rs.Fields("IdMacro").Value) Then
                If rs.Fields("IdMacro").Value = 4 Then F_EconomicoCosto = True

            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Combines IdMacro with the IdGruppi prefix: IdMacro 3 with a code starting C., or IdMacro 2
    ''' with one starting D. For example, IdMacro 2 with D.4 gives True, and IdMacro 2 with C.1
    ''' gives False.
    ''' </summary>
    Public Function F_DebitoFin(ByRef C_Conto) As Boolean
        Dim rs As New Recordset
        F_DebitoFin = False
        On Error Resume Next
        If IsNt(C_Conto) Then Exit Function

        rs.Open("select * from conti where IdGruppo = " & CDbl(C_Conto).ToString(Globalization.CultureInfo.InvariantCulture), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If Not IsNt(rs.Fields("IdMacro").Value) Then
                If rs.Fields("IdMacro").Value = 3 And rs.Fields("IdGruppi").Value Like "C.*" Then F_DebitoFin = True
                If rs.Fields("IdMacro").Value = 2 And rs.Fields("IdGruppi").Value Like "D.*" Then F_DebitoFin = True
            End If
        End If
        rs.Close()

    End Function


    ''' <summary>
    ''' Same shape as F_DebitoFin, shifted one letter: IdMacro 3 with D., or IdMacro 2 with E. A D.
    ''' code therefore counts here only with IdMacro 3, and in F_DebitoFin only with IdMacro 2.
    ''' </summary>
    Public Function F_Risconto(ByRef C_Conto) As Boolean
        Dim rs As New Recordset
        F_Risconto = False
        On Error Resume Next
        If IsNt(C_Conto) Then Exit Function

        rs.Open("select * from conti where IdGruppo = " & CDbl(C_Conto).ToString(Globalization.CultureInfo.InvariantCulture), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If Not IsNt(rs.Fields("IdMacro").Value) Then
                If rs.Fields("IdMacro").Value = 3 And rs.Fields("IdGruppi").Value Like "D.*" Then F_Risconto = True
                If rs.Fields("IdMacro").Value = 2 And rs.Fields("IdGruppi").Value Like "E.*" Then F_Risconto = True
            End If
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Returns True only for IdMacro 1.
    ''' </summary>
    Public Function F_Provento(ByRef C_Conto) As Boolean
        Dim rs As New Recordset
        F_Provento = False
        On Error Resume Next
        If IsNt(C_Conto) Then Exit Function

        rs.Open("select IdMacro from conti where IdGruppo = " & CDbl(C_Conto).ToString(Globalization.CultureInfo.InvariantCulture), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If Not IsNt(rs.Fields("IdMacro").Value) Then
                If rs.Fields("IdMacro").Value = 1 Then F_Provento = True

            End If
        End If
        rs.Close()


    End Function

    ''' <summary>
    ''' Classifies the module's current Id_conto instead of an argument. The id is concatenated with
    ''' its default string conversion, not the invariant formatting used by the ByRef variants.
    ''' </summary>
    Public Function ContoEconomico() As Boolean
        Dim rs As New Recordset
        ContoEconomico = False
        On Error Resume Next
        ' Ritorna true se il conto corrente e economico
        If IsNt(Id_conto) Then Exit Function

        rs.Open("select IdMacro from conti where IdGruppo = " & Id_conto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If Not IsNt(rs.Fields("IdMacro").Value) Then
                ' The test accepts 1 and every value from 4 upward, so only 2, 3 and values below
                ' 1 return False. This is broader than F_Economico, which accepts 4 but nothing
                ' above it.
                If rs.Fields("IdMacro").Value = 1 Or rs.Fields("IdMacro").Value = 4 Or rs.Fields("IdMacro").Value > 4 Then
                    ContoEconomico = True
                End If
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Applies the same IdMacro rule as ContoEconomico to the gruppicoge row looked up by the given
    ''' group id.
    ''' </summary>
    Public Function GruppoEconomico(ByRef IdGruppo) As Boolean
        Dim rs As New Recordset
        GruppoEconomico = False
        On Error Resume Next
        ' Riceve il gruppo e ritorna true se gruppo economico
        If IsNt(IdGruppo) Then Exit Function

        rs.Open("select * from gruppicoge where idgruppo = " & CDbl(IdGruppo).ToString(Globalization.CultureInfo.InvariantCulture), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If Not IsNt(rs.Fields("IdMacro").Value) Then
                If rs.Fields("IdMacro").Value = 1 Or rs.Fields("IdMacro").Value = 4 Or rs.Fields("IdMacro").Value > 4 Then
                    GruppoEconomico = True
                End If
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Returns the IdGruppo stored in row 1 of TabellaContiUtiliTransfersHq, or 0 when the row or
    ''' value is missing. Unlike the classification functions it has no error handler, so a failed
    ''' query raises to the caller.
    ''' </summary>
    Public Function F_GruppoInvii() As Double
        Dim rs As New Recordset

        F_GruppoInvii = 0
        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 1 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If Not IsNt(rs.Fields("IdGruppo").Value) Then
                F_GruppoInvii = rs.Fields("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Reads row 10 of the same table, then returns 0 unless F_Economico accepts the id. A
    ''' configured group whose IdMacro is not 1 or 4 is therefore treated like a missing one.
    ''' </summary>
    Public Function F_IdGruppoTransitorioE() As Double
        Dim rs As New Recordset

        F_IdGruppoTransitorioE = 0
        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 10 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If Not IsNt(rs.Fields("IdGruppo").Value) Then
                F_IdGruppoTransitorioE = rs.Fields("IdGruppo").Value
            End If
        End If
        rs.Close()
        If F_Economico(F_IdGruppoTransitorioE) = False Then F_IdGruppoTransitorioE = 0
    End Function

    ''' <summary>
    ''' Reads the group id configured in row 5, or 0 when it is absent.
    ''' </summary>
    Public Function F_ProgettiCreditiOng() As Double
        Dim rs As New Recordset

        F_ProgettiCreditiOng = 0
        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 5 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If Not IsNt(rs.Fields("IdGruppo").Value) Then
                F_ProgettiCreditiOng = rs.Fields("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function


    ''' <summary>
    ''' Same lookup for row 6, with 0 when the row or value is missing.
    ''' </summary>
    Public Function F_ProgettiDebiti_V_Ong() As Double
        Dim rs As New Recordset

        F_ProgettiDebiti_V_Ong = 0
        rs.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 6 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
            If Not IsNt(rs.Fields("IdGruppo").Value) Then
                F_ProgettiDebiti_V_Ong = rs.Fields("IdGruppo").Value
            End If
        End If
        rs.Close()
    End Function


End Module
