' Looks up single values from the database through the shared connection cn: donation and
' beneficiary ids, project and state descriptions, period settings, donor ids, and the amount sent
' for a donation over a date range. Most functions follow one pattern: return a default when IsNt
' rejects the input, build SQL by concatenation with NumeroSql, StringaData and similar helpers,
' open an ADODB recordset on cn, read the first row if any, and close it. Several functions write
' the shared query strings sqll or Ssql rather than a local. CaricaArraySediStato reads Id_Stato
' and fills ArraySediStati, NumArrS and i, and F_DataReport reads N_transizione and
' Sede_Passaggio, so those must be set before the call. F_Invii and F_InviiTotale each run two
' queries and add a prorated share of shipments that started before the range.
Partial Module Funzioni_leggi_conto_fornitori



    ''' <summary>
    ''' Returns the balance-area description linked to a project, or a single space (not an empty
    ''' string) when the id fails IsNt or no link exists.
    ''' </summary>
    Function F_AreaBil(ByRef C_Progetto) As String
        F_AreaBil = " "
        If IsNt(C_Progetto) = True Then Exit Function
        Dim rs As New ADODB.Recordset
        Ssql = "SELECT     progetti.TitoloBreve, AreeBilanci.Descrizione"
        Ssql = Ssql & " FROM         progetti INNER JOIN"
        Ssql = Ssql & " AreaBilProgetti ON progetti.ID = AreaBilProgetti.Idprogetto INNER JOIN"
        Ssql = Ssql & " AreeBilanci ON AreaBilProgetti.IdAreaBil = AreeBilanci.IdAreaBil"
        Ssql = Ssql & " where idprogetto = " & NumeroSql(C_Progetto)
        Ssql = Ssql & " GROUP BY progetti.TitoloBreve, AreeBilanci.Descrizione"
        With rs
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' The GROUP BY can leave several rows when a project has more than one area; only the
            ' first returned row is read.
            If .EOF = False Then F_AreaBil = !descrizione
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Rebuilds ArraySediStati with the idsede of every elencosedi row for Id_Stato. The array
    ''' starts as one element holding 1, and that element survives when Id_Stato fails IsNt or no
    ''' row matches.
    ''' </summary>
    Sub CaricaArraySediStato()
        ReDim ArraySediStati(0)
        ArraySediStati(0) = 1
        ' The first row overwrites index 0, so the default 1 never sits beside real ids.
        i = 0
        If IsNt(Id_Stato) = True Then Exit Sub
        Dim rs As New ADODB.Recordset
        With rs
            .Open("select * from elencosedi where idstato = " & NumeroSql(Id_Stato), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do While Not .EOF
                ' After the loop NumArrS holds the last filled index and i the row count; with no
                ' rows NumArrS keeps its previous value.
                NumArrS = i
                ReDim Preserve ArraySediStati(i)
                ArraySediStati(i) = ![idsede]
                i = i + 1
                .MoveNext()
            Loop
            .Close()
        End With
    End Sub
    ''' <summary>
    ''' Maps a donazioniricevute row id to its idDonazione, or 0 when the id fails IsNt or no row
    ''' matches.
    ''' </summary>
    Function F_IdDonazione(ByRef id) As Double
        F_IdDonazione = 0
        If IsNothing.IsNt(id) = True Then Exit Function
        Dim rs As New ADODB.Recordset
        sqll = "select * from donazioniricevute where idautonumber = " & NumeroSql(id)
        With rs
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then F_IdDonazione = !idDonazione
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Reads IdBeneficiario from donazioniaperte by row id, or 0; F_IdBeneficiarioDR does the same
    ''' against donazioniricevute.
    ''' </summary>
    Function F_IdBeneficiario(ByRef id) As Double
        F_IdBeneficiario = 0
        If IsNothing.IsNt(id) = True Then Exit Function
        Dim rs As New ADODB.Recordset
        sqll = "select * from donazioniaperte where idautonumber = " & NumeroSql(id)

        With rs
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then F_IdBeneficiario = !IdBeneficiario
            .Close()
        End With
    End Function
    Function F_IdBeneficiarioDR(ByRef id) As Double
        F_IdBeneficiarioDR = 0
        If IsNothing.IsNt(id) = True Then Exit Function
        Dim rs As New ADODB.Recordset
        sqll = "select * from donazioniricevute where idautonumber = " & NumeroSql(id)

        With rs
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then F_IdBeneficiarioDR = !IdBeneficiario
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the id of the first donazioniricevute row for this donor and beneficiary pair, or 0
    ''' when either id fails IsNt or no row matches.
    ''' </summary>
    Function F_IdDonazioneRicevuta(ByRef idDonatore, ByRef IdBeneficiario) As Double
        F_IdDonazioneRicevuta = 0
        If IsNt(idDonatore) = True Then Exit Function
        If IsNt(IdBeneficiario) = True Then Exit Function
        Dim rs As New ADODB.Recordset

        sqll = "select * from donazioniricevute where idcontatto = " & NumeroSql(idDonatore) & " and idbeneficiario = " & NumeroSql(IdBeneficiario)
        With rs
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then F_IdDonazioneRicevuta = !IdAutonumber
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Totals donazione sent for one donation row over Iddate to IdFine. The first query adds
    ''' shipments lying wholly inside the range. The second adds, for shipments that started before
    ''' Iddate and end inside the range, only the share from Iddate on. Returns 0 when any argument
    ''' fails IsNt.
    ''' </summary>
    Function F_Invii(ByRef idRigaDonazione, ByRef Iddate, ByRef IdFine) As Decimal
        Dim mesetotale As Integer, mese As Integer
        F_Invii = 0
        If IsNt(idRigaDonazione) = True Then Exit Function
        If IsNt(Iddate) = True Then Exit Function
        If IsNt(IdFine) = True Then Exit Function

        Dim rs As New ADODB.Recordset
        sqll = "select sum(donazione) as donazione from donazioniinviate"
        sqll = sqll & " where "
        sqll = sqll & " idDonazione = " & NumeroSql(idRigaDonazione)
        sqll = sqll & "  and"
        sqll = sqll & " DataInizio between "
        sqll = sqll & StringaData(Iddate)
        sqll = sqll & " and"
        sqll = sqll & StringaData(IdFine)
        sqll = sqll & " and"
        sqll = sqll & " datafine between"
        sqll = sqll & StringaData(Iddate)
        sqll = sqll & " and"
        sqll = sqll & StringaData(IdFine)


        With rs
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(!Donazione) = False Then F_Invii = !Donazione
            End If

            .Close()
        End With

        ' Grouping by start and end prorates each distinct shipment period separately.
        sqll = "select sum(donazione) as donazione, DataInizio, datafine  from donazioniinviate"
        sqll = sqll & " where "
        sqll = sqll & " idDonazione = " & NumeroSql(idRigaDonazione)
        sqll = sqll & "  and"
        sqll = sqll & " DataInizio < "
        sqll = sqll & StringaData(Iddate)
        sqll = sqll & " and"
        sqll = sqll & " datafine between"
        sqll = sqll & StringaData(Iddate)
        sqll = sqll & " and"
        sqll = sqll & StringaData(IdFine)
        sqll = sqll & " group by DataInizio, datafine "
        With rs
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do While .EOF = False
                ' If either date is null, mesetotale stays 6 and mese keeps whatever the earlier
                ' row left, or 0 on the first row.
                mesetotale = 6
                If IsNt(!DataInizio) = False And IsNt(!DataFine) = False Then
                    mesetotale = DateDiff(DateInterval.Month, !DataInizio, !DataFine)
                    mese = DateDiff(DateInterval.Month, Iddate, !DataFine)
                End If

                ' Example: 600 sent from January 1 to July 1 gives mesetotale 6; with Iddate April
                ' 1, mese is 3 and 600 / 6 * 3 = 300 is added. DateDiff counts calendar-month
                ' boundaries, not whole months.
                If IsNt(!Donazione) = False Then If IsNt(mesetotale) = False Then F_Invii = F_Invii + (!Donazione / mesetotale) * mese
                .MoveNext()
            Loop
            .Close()

        End With
    End Function

    ''' <summary>
    ''' Works like F_Invii, but the first pass sums donazione plus dono and the second pass bounds
    ''' the end date differently. Any error in the queries goes back to the caller through K.
    ''' </summary>
    Function F_InviiTotale(ByRef idRigaDonazione, ByRef Iddate, ByRef IdFine) As Decimal
        Dim mesetotale As Integer, mese As Integer, da1 As Date, a1 As Date
        Dim DonDoppio As Double
        F_InviiTotale = 0
        If IsNt(idRigaDonazione) = True Then Exit Function
        If IsNt(Iddate) = True Then Exit Function
        If IsNt(IdFine) = True Then Exit Function

        Dim rs As New ADODB.Recordset
        ' In SQL a NULL in either column makes that row's addition NULL, and SUM skips NULLs, so
        ' such a row adds nothing.
        sqll = "select sum(donazione+dono) as donazione from donazioniinviate"
        sqll = sqll & " where "
        sqll = sqll & " idDonazione = " & NumeroSql(idRigaDonazione)
        sqll = sqll & "  and"
        sqll = sqll & " DataInizio between "
        sqll = sqll & StringaData(Iddate)
        sqll = sqll & " and"
        sqll = sqll & StringaData(IdFine)
        sqll = sqll & " and"
        sqll = sqll & " datafine between"
        sqll = sqll & StringaData(Iddate)
        sqll = sqll & " and"
        sqll = sqll & StringaData(IdFine)


        With rs
            ' From here on, any error jumps to K, which raises it again to the caller.
            On Error GoTo K
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If .EOF = False Then
                If IsNt(!Donazione) = False Then F_InviiTotale = !Donazione

            End If
            .Close()
        End With

        ' This pass takes shipments that began before the range and end inside it, and prorates
        ' them from Iddate.
        sqll = "select sum(donazione) as donazione, DataInizio, datafine  from donazioniinviate"
        sqll = sqll & " where "
        sqll = sqll & " idDonazione = " & NumeroSql(idRigaDonazione)
        sqll = sqll & "  and"
        sqll = sqll & " DataInizio < "
        sqll = sqll & StringaData(Iddate)
        sqll = sqll & " and"
        ' The end date must be on or after Iddate and strictly below the value MinoreStringaData
        ' builds from IdFine, instead of the between used in F_Invii.
        sqll = sqll & " datafine >= "
        sqll = sqll & StringaData(Iddate)
        sqll = sqll & " and"
        sqll = sqll & " datafine < "
        sqll = sqll & MinoreStringaData(IdFine)
        sqll = sqll & " group by DataInizio, datafine "

        With rs
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            Do While .EOF = False
                mesetotale = 6
                If IsNt(!DataInizio) = False And IsNt(!DataFine) = False Then
                    da1 = !DataInizio
                    a1 = !DataFine
                    mesetotale = DateDiff(DateInterval.Month, da1, a1)
                    mese = DateDiff(DateInterval.Month, Iddate, a1)

                End If
                If IsNt(!Donazione) = False Then
                    ' Copying the sum into a Double makes the proration divide in floating point
                    ' before the Decimal result is updated.
                    DonDoppio = !Donazione
                    If IsNt(mesetotale) = False Then F_InviiTotale = F_InviiTotale + (DonDoppio / mesetotale) * mese
                End If
                .MoveNext()
            Loop
            .Close()

        End With
        ' Leaves the function on success so the handler below runs only after an error.
        Exit Function
K:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function


    ''' <summary>
    ''' Reads the Multipli value of a periodi row; 1 when the id fails IsNt or no row matches.
    ''' </summary>
    Function F_Multipli(ByRef id) As Double
        F_Multipli = 1
        If IsNothing.IsNt(id) = True Then Exit Function
        Dim rs As New ADODB.Recordset
        sqll = "select * from periodi where id = " & NumeroSql(id)
        With rs
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then F_Multipli = !Multipli
            .Close()
        End With
    End Function
    Function F_Mesi(ByRef id) As Double
        F_Mesi = 1
        If IsNothing.IsNt(id) = True Then Exit Function
        Dim rs As New ADODB.Recordset
        sqll = "select * from periodi where id = " & NumeroSql(id)
        With rs
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' Example: Multipli 12 gives 365 / 12 / 30 = 1.01, so 1 month; Multipli 4 gives 3;
            ' Multipli 2 gives 6; Multipli 1 gives 12.
            If .EOF = False Then F_Mesi = Int(365 / !Multipli / 30)
            .Close()
        End With

    End Function
    ''' <summary>
    ''' True only when row 7 of TabellaUilityConti exists and its Lunghezza is not null. On Error
    ''' Resume Next keeps any database error from reaching the caller.
    ''' </summary>
    Function F_SoloLoco() As Boolean
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        With rs
            .Open("select * from TabellaUilityConti where id = 7", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                .MoveFirst()
                If IsNt(!Lunghezza) = False Then F_SoloLoco = True
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the state's DescStato, or an empty string when the id fails IsNt, no row matches, or
    ''' the column is null.
    ''' </summary>
    Function F_DescStato(ByRef C_Stato) As String
        Dim rs As New ADODB.Recordset
        F_DescStato = ""
        If IsNt(C_Stato) = True Then Exit Function
        Ssql = "select *"
        Ssql = Ssql & " from stati"
        Ssql = Ssql & " where idstato =" & NumeroSql(C_Stato)
        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False Then
            If IsNt(rs!DescStato) = False Then F_DescStato = rs!DescStato
        End If
        rs.Close()
    End Function
    ''' <summary>
    ''' Uses N_transizione and Sede_Passaggio instead of parameters. Returns the DataReport of the
    ''' first partitadoppia row for them, or the default Date value when either fails IsNt or no row
    ''' matches.
    ''' </summary>
    Function F_DataReport() As Date
        If IsNt(N_transizione) Or IsNt(Sede_Passaggio) Then Exit Function
        Dim rs As New ADODB.Recordset
        With rs
            .Open("select * from partitadoppia where numerotransazione = " & NumeroSql(N_transizione) & " and idsede = " & NumeroSql(Sede_Passaggio), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then F_DataReport = !DataReport
            .Close()
        End With
    End Function
    Function F_NumeroLineaFinanziaria(ByRef C_finanziatore As Integer, Optional ByRef Codice As String = "") As String
        Dim sql As String

        F_NumeroLineaFinanziaria = ""
        If IsNt(C_finanziatore) = True Then Exit Function
        Dim rs As New ADODB.Recordset
        With rs
            ' C_finanziatore is an Integer, so it is concatenated directly without NumeroSql.
            sql = "select * from finanziatore where idfinanziatore = " & C_finanziatore
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then F_NumeroLineaFinanziaria = !NumeroLineaFinanziaria
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Returns the tipo of the donor's category through the DonatoreCategoria link; when a donor
    ''' has several categories only the first returned row counts.
    ''' </summary>
    Function F_GruppoDonatore(ByRef C_Contatto) As String
        Dim Ssql As String
        Dim rs As New ADODB.Recordset
        F_GruppoDonatore = ""
        If IsNt(C_Contatto) = True Then Exit Function
        Ssql = "SELECT "
        Ssql = Ssql & " DonatoriCategoria.tipo "
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " DonatoreCategoria  "
        Ssql = Ssql & " inner join DonatoriCategoria on DonatoriCategoria.idcategoria= DonatoreCategoria.idcategoria "
        Ssql = Ssql & " where iddonatore = " & NumeroSql(C_Contatto)
        With rs
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then F_GruppoDonatore = !tipo

            .Close()
        End With
    End Function
    ''' <summary>
    ''' Finds a donor by name and surname in either order, so a swapped entry still matches; returns
    ''' the first IdAutonumber or 0. Input is trimmed and single quotes are doubled, and no
    ''' wildcards are added. Example: nome A, cognome B gives (nome like 'A' and cognome like 'B')
    ''' Or (nome like 'B' and cognome like 'A'); with only cognome B it gives (cognome like 'B') Or
    ''' (nome like 'B').
    ''' </summary>
    Function F_IdDonatore(ByRef nome, ByRef cognome) As Integer
        Dim Ssql As String
        F_IdDonatore = 0
        If IsNt(nome) = True And IsNt(cognome) = True Then Exit Function
        Dim rsD As New ADODB.Recordset

        With rsD
            Ssql = "SELECT * from donatori "
            Ssql = Ssql & " where ("
            If IsNt(nome) = False Then Ssql = Ssql & " nome like  '" & Replace(Trim(nome), "'", "''") & "'"
            If IsNt(cognome) = False Then Ssql = Ssql & IIf(IsNt(nome), "", " and   ") & " cognome like  '" & Replace(Trim(cognome), "'", "''") & "'"
            Ssql = Ssql & ") Or ("
            If IsNt(cognome) = False Then Ssql = Ssql & " nome like  '" & Replace(Trim(cognome), "'", "''") & "'"
            If IsNt(nome) = False Then Ssql = Ssql & IIf(IsNt(cognome), "", " and   ") & " cognome like  '" & Replace(Trim(nome), "'", "''") & "'"
            Ssql = Ssql & ")"
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then F_IdDonatore = ![IdAutonumber]
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the first donor whose contact's nomesocietà contains the text anywhere, using % on
    ''' both sides, or 0 when the text fails IsNt or nothing matches.
    ''' </summary>
    Function F_IdDonatoreDaNome(ByRef Testo) As Integer
        Dim Stringa As String
        F_IdDonatoreDaNome = 0
        If IsNt(Testo) = True Then Exit Function
        Dim rs As New ADODB.Recordset
        With rs
            Stringa = "SELECT donatori.idautonumber from contatti inner join donatori on donatori.idcontatto = contatti.idcontatto"
            Stringa = Stringa + " where "
            Stringa += " nomesocietà like  '%" & Controlla_Likestringa(Testo) & "%'"
            .Open(Stringa, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then F_IdDonatoreDaNome = ![IdAutonumber]
            .Close()

        End With
    End Function

End Module
