' Computes per-contact totals for F24 lines by running aggregate SQL queries through ADO and
' returning a single Double. Every function fills the shared Ssql string with a query built by
' concatenating its numeric arguments, opens the shared rcd recordset on the connection cn, reads
' the ImportoTotale column and closes the recordset again. Most functions query a payslip table
' pair first and then the matching percipienti table pair with the same id, so IdBusta is matched
' against idbusta first and idpercipienti second. F24Quiescenza and F24AltriOneri instead filter
' double-entry postings by transaction number and site.
Imports adodb
Module ModuliF24
    ''' <summary>
    ''' Shared by every function and overwritten at the start of each query, so no query text
    ''' carries over between calls.
    ''' </summary>
    Private Ssql As String
    ''' <summary>
    ''' One recordset instance reused by all functions; ADO refuses to open a recordset that is
    ''' already open, so every Open must reach its Close before the next query runs.
    ''' </summary>
    Private rcd As New ADODB.Recordset
    ''' <summary>
    ''' Returns the sum of ImportoAvere minus ImportoDare over the irpef rows for the given id and
    ''' contact. The return value is never set explicitly, so it starts at the Double default of 0.
    ''' Example: rows 100/30 and 50/0 give 70 + 50 = 120.
    ''' </summary>
    Public Function F24Irpef(ByRef idContatto As Double, ByRef IdBusta As Double) As Double

        Ssql = "SELECT "
        Ssql = Ssql & " Sum(ImportoAvere-ImportoDare) as ImportoTotale"
        Ssql = Ssql & " FROM         "
        Ssql = Ssql & " Bustepagairpef inner join bustetesta A on  A.idbusta = bustepagairpef.idbusta "
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " Bustepagairpef.idbusta= " & IdBusta
        Ssql = Ssql & " AND  A.idcontatto=" & idContatto
        With rcd
            ' An aggregate SELECT without GROUP BY returns one row even when nothing matches, so
            ' EOF is normally false and the sum itself is NULL when no rows qualify.
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                ' The total is taken only when IsNothing.IsNt returns False for it; otherwise the
                ' current return value stays unchanged.
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24Irpef = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With


        'percipienti
        Ssql = "SELECT "
        Ssql = Ssql & " Sum(ImportoAvere-ImportoDare) as ImportoTotale"
        Ssql = Ssql & " FROM         "
        Ssql = Ssql & " percipientiirpef inner join percipientitesta A on  A.idpercipienti = percipientiirpef.idpercipienti "
        Ssql = Ssql & " WHERE     "
        ' IdBusta is reused here as an idpercipienti, and its total is assigned rather than added.
        ' The function therefore returns the percipienti total when that one is taken, and keeps
        ' the payslip total from above only when the check below leaves it out.
        Ssql = Ssql & " percipientiirpef.idpercipienti= " & IdBusta
        Ssql = Ssql & " AND  A.idcontatto=" & idContatto
        With rcd
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24Irpef = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With


    End Function


    ''' <summary>
    ''' Sums the four Inps/Inail columns of the header row, first from Bustetesta and then from
    ''' percipientitesta; as in F24Irpef, the second total replaces the first when taken. A row with
    ''' any of the four columns NULL adds NULL, which SUM skips. Example: 100 + 10 + 20 + 300 = 430,
    ''' which equals F24OneriPrevidenziali (110) plus F24OneriPrevidenzialiQuotaOng (320) for the
    ''' same row.
    ''' </summary>
    Public Function F24DebitiPrevidenza(ByRef idContatto As Double, ByRef IdBusta As Double) As Double
        F24DebitiPrevidenza = 0
        Ssql = " SELECT "
        Ssql = Ssql & " Sum(A.Inpsdipendente+A.inaildipendente+A.InailDatore+A.inpsdatore) as ImportoTotale"
        Ssql = Ssql & " FROM         "
        Ssql = Ssql & " Bustetesta A"
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " idbusta= " & IdBusta
        Ssql = Ssql & " AND  A.idcontatto=" & idContatto
        With rcd
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24DebitiPrevidenza = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With


        'percipienti
        Ssql = " SELECT "
        Ssql = Ssql & " Sum(A.Inpsdipendente+A.inaildipendente+A.InailDatore+A.inpsdatore) as ImportoTotale"
        Ssql = Ssql & " FROM         "
        Ssql = Ssql & " percipientitesta A"
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " idpercipienti= " & IdBusta
        Ssql = Ssql & " AND  A.idcontatto=" & idContatto
        With rcd
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24DebitiPrevidenza = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With


    End Function
    ''' <summary>
    ''' Sums eurodepositi minus europrelievi over percipienti detail rows with a nonzero IMPIVA.
    ''' Only the percipienti tables are queried, so only percipienti rows contribute to this total.
    ''' </summary>
    Public Function F24IVA(ByRef idContatto As Double, ByRef IdBusta As Double) As Double
        F24IVA = 0
        Ssql = " SELECT "
        Ssql = Ssql & " Sum(eurodepositi-europrelievi) as ImportoTotale"
        Ssql = Ssql & " FROM         "

        Ssql = Ssql & "  PercipientiDettaglio INNER JOIN"
        Ssql = Ssql & "  PercipientiTesta ON PercipientiDettaglio.IdPercipienti = PercipientiTesta.IdPercipienti "
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " PercipientiDettaglio.idpercipienti= " & IdBusta
        Ssql = Ssql & " AND  idcontatto=" & idContatto
        ' A NULL IMPIVA makes this test unknown, so such rows are excluded just like rows where
        ' IMPIVA is 0.
        Ssql = Ssql & " AND  not(IMPIVA=0)"

        With rcd
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24IVA = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Totals detail movements for the payslip and then for the percipienti record. The second
    ''' query keeps only rows with aliquotairpef above zero, and when its total is taken it replaces
    ''' the payslip total.
    ''' </summary>
    Public Function F24Compensi(ByRef idContatto As Double, ByRef IdBusta As Double) As Double
        F24Compensi = 0
        Ssql = " SELECT "
        Ssql = Ssql & " Sum(eurodepositi-europrelievi) as ImportoTotale"
        Ssql = Ssql & " FROM         "
        Ssql = Ssql & " Bustedettaglio inner join bustetesta A on  A.idbusta = Bustedettaglio.idbusta "
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " A.idbusta= " & IdBusta
        Ssql = Ssql & " AND  A.idcontatto=" & idContatto

        With rcd
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24Compensi = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With

        Ssql = " SELECT "
        Ssql = Ssql & " Sum(eurodepositi-europrelievi) as ImportoTotale"
        Ssql = Ssql & " FROM         "
        Ssql = Ssql & " percipientidettaglio inner join percipientitesta A on  A.idpercipienti = percipientidettaglio.idpercipienti "
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " A.idpercipienti= " & IdBusta
        Ssql = Ssql & " AND  A.idcontatto=" & idContatto
        ' Rows with a NULL or non-positive aliquotairpef are left out here; F24RimborsiCoCoPro
        ' picks them up only when IMPIVA is 0. A row with a positive rate and a nonzero IMPIVA is
        ' counted both here and in F24IVA.
        Ssql = Ssql & " AND  aliquotairpef > 0"

        With rcd
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24Compensi = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With

    End Function
    ''' <summary>
    ''' Returns the unweighted average of aliquotairpef over the contact's percipienti detail rows
    ''' with a positive rate, using the same filter as the second query of F24Compensi. Each row
    ''' counts once regardless of its amount. Example: rates 20, 20 and 30 average to 23.33, and
    ''' rows with rate 0 do not lower the average because they are excluded.
    ''' </summary>
    Public Function F24Aliquota(ByRef idContatto As Double, ByRef IdBusta As Double) As Double
        F24Aliquota = 0

        Ssql = " SELECT "
        Ssql = Ssql & " AVG(Aliquotairpef) as ImportoTotale"
        Ssql = Ssql & " FROM         "
        Ssql = Ssql & " percipientidettaglio inner join percipientitesta A on  A.idpercipienti = percipientidettaglio.idpercipienti "
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " A.idpercipienti= " & IdBusta
        Ssql = Ssql & " AND  A.idcontatto=" & idContatto
        Ssql = Ssql & " AND  aliquotairpef > 0"

        With rcd
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24Aliquota = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With

    End Function
    ''' <summary>
    ''' Employee share only: Inpsdipendente plus inaildipendente, taken from the payslip first and
    ''' then from percipienti, with the second total replacing the first when taken.
    ''' </summary>
    Public Function F24OneriPrevidenziali(ByRef idContatto As Double, ByRef IdBusta As Double) As Double
        F24OneriPrevidenziali = 0
        Ssql = " SELECT "
        Ssql = Ssql & " Sum(A.Inpsdipendente+A.inaildipendente) as ImportoTotale"
        Ssql = Ssql & " FROM         "
        Ssql = Ssql & " Bustetesta A"
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " idbusta= " & IdBusta
        Ssql = Ssql & " AND  A.idcontatto=" & idContatto
        With rcd
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24OneriPrevidenziali = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With


        'percipienti
        Ssql = " SELECT "
        Ssql = Ssql & " Sum(A.Inpsdipendente+A.inaildipendente) as ImportoTotale"
        Ssql = Ssql & " FROM         "
        Ssql = Ssql & " percipientitesta A"
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " idpercipienti= " & IdBusta
        Ssql = Ssql & " AND  A.idcontatto=" & idContatto
        With rcd
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24OneriPrevidenziali = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With

    End Function
    ''' <summary>
    ''' Its parameters differ from the other functions. It selects double-entry postings in
    ''' partitadoppia by transaction number and site, keeps those whose account group maps under
    ''' macro 4 to code B.09.c or B.09.d, and sums deposits minus withdrawals.
    ''' </summary>
    Public Function F24Quiescenza(ByRef numerotransazione As Double, ByRef idsede As Double) As Double
        F24Quiescenza = 0

        Ssql = "SELECT "
        Ssql = Ssql & " Sum(B.eurodepositi-B.europrelievi) as ImportoTotale"
        Ssql = Ssql & " FROM         "
        Ssql = Ssql & " GruppiCogeRiclCee "
        ' Both the code and the macro must match, so a group counts only through its
        ' reclassification under the same macro.
        Ssql = Ssql & " INNER JOIN gruppicoge ON GruppiCogeRiclCee.IdCodice = gruppicoge.IdGruppi "
        Ssql = Ssql & " AND GruppiCogeRiclCee.IDMacroContiCoge = gruppicoge.IDMacro "

        Ssql = Ssql & " INNER JOIN"
        Ssql = Ssql & " partitadoppia B ON gruppicoge.IDGruppo = B.idgruppo"
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " (GruppiCogeRiclCee.IDMacroContiCoge = 4) "
        ' LIKE without wildcard characters acts as an equality test here, so only these exact
        ' codes match.
        Ssql = Ssql & " AND  (GruppiCogeRiclCee.IdCodice LIKE N'B.09.c' or GruppiCogeRiclCee.IdCodice LIKE N'B.09.d' )  "
        Ssql = Ssql & " AND  B.numerotransazione=" & numerotransazione
        Ssql = Ssql & " AND  B.idsede=" & idsede
        With rcd
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24Quiescenza = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Employer share: Inpsdatore plus inaildatore, using the same two-step lookup and replacement
    ''' rule as F24OneriPrevidenziali.
    ''' </summary>
    Public Function F24OneriPrevidenzialiQuotaOng(ByRef idContatto As Double, ByRef IdBusta As Double) As Double
        F24OneriPrevidenzialiQuotaOng = 0
        Ssql = " SELECT "
        Ssql = Ssql & " Sum(A.Inpsdatore+A.inaildatore) as ImportoTotale"
        Ssql = Ssql & " FROM         "
        Ssql = Ssql & " Bustetesta A"
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " idbusta= " & IdBusta
        Ssql = Ssql & " AND  A.idcontatto=" & idContatto
        With rcd
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24OneriPrevidenzialiQuotaOng = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With


        'percipienti
        Ssql = " SELECT "
        Ssql = Ssql & " Sum(A.Inpsdatore+A.inaildatore) as ImportoTotale"
        Ssql = Ssql & " FROM         "
        Ssql = Ssql & " percipientitesta A"
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " idpercipienti= " & IdBusta
        Ssql = Ssql & " AND  A.idcontatto=" & idContatto
        With rcd
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24OneriPrevidenzialiQuotaOng = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With

    End Function
    ''' <summary>
    ''' Same posting query as F24Quiescenza, restricted to code B.09.e.
    ''' </summary>
    Public Function F24AltriOneri(ByRef numerotransazione As Double, ByRef idsede As Double) As Double
        F24AltriOneri = 0

        Ssql = "SELECT "
        Ssql = Ssql & " Sum(B.eurodepositi-B.europrelievi) as ImportoTotale"
        Ssql = Ssql & " FROM         "
        Ssql = Ssql & " GruppiCogeRiclCee "
        Ssql = Ssql & " INNER JOIN gruppicoge ON GruppiCogeRiclCee.IdCodice = gruppicoge.IdGruppi "
        Ssql = Ssql & " AND GruppiCogeRiclCee.IDMacroContiCoge = gruppicoge.IDMacro "

        Ssql = Ssql & " INNER JOIN"
        Ssql = Ssql & " partitadoppia B ON gruppicoge.IDGruppo = B.idgruppo"
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " (GruppiCogeRiclCee.IDMacroContiCoge = 4) "
        Ssql = Ssql & " AND  (GruppiCogeRiclCee.IdCodice LIKE N'B.09.e')  "
        Ssql = Ssql & " AND  B.numerotransazione=" & numerotransazione
        Ssql = Ssql & " AND  B.idsede=" & idsede
        With rcd
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24AltriOneri = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Sums percipienti detail movements that have neither a positive aliquotairpef nor any IVA,
    ''' which are the rows that F24Compensi and F24IVA both leave out. A NULL aliquotairpef makes
    ''' "not aliquotairpef &gt; 0" unknown, so such rows are excluded here as well.
    ''' </summary>
    Public Function F24RimborsiCoCoPro(ByRef idContatto As Double, ByRef IdBusta As Double) As Double
        F24RimborsiCoCoPro = 0
        Ssql = " SELECT "
        Ssql = Ssql & " Sum(eurodepositi-europrelievi) as ImportoTotale"
        Ssql = Ssql & " FROM         "
        Ssql = Ssql & " percipientidettaglio inner join percipientitesta A on  A.idpercipienti = percipientidettaglio.idpercipienti "
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " A.idpercipienti= " & IdBusta
        Ssql = Ssql & " AND  A.idcontatto=" & idContatto
        Ssql = Ssql & " AND  not aliquotairpef > 0"
        Ssql = Ssql & " AND  IMPIVA=0"
        With rcd
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNothing.IsNt(.Fields("ImportoTotale").Value) Then F24RimborsiCoCoPro = .Fields("ImportoTotale").Value
            End If
            .Close()
        End With

    End Function

End Module
