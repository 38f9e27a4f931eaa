' Looks up single values in the donation, donor, contact, period and state tables over the shared
' ADODB connection cn, and computes amounts sent for a donation row within a date range. Nearly
' every function follows the same path: it checks its argument with IsNt and, where needed,
' IsNumeric, builds SQL by concatenation, opens a recordset, reads the first row's field, closes
' the recordset and falls back to a fixed default when the checks fail or no row matches. The
' query text is built in variables that are not declared locally (sqll, Ssql), so each call
' overwrites them. F_DataReport reads its keys from the outside variables N_transizione and
' Sede_Passaggio rather than from parameters, so those must be set before it is called. F_Invii
' and F_InviiTotale add the rows that lie entirely inside the range to prorated shares of rows
' that start before it.
Partial Module Funzioni_leggi_conto_fornitori

    ''' <summary>
    ''' Maps a received-donation IdNum to its IdBeneficiario and returns 0 when the id fails the
    ''' IsNt or IsNumeric checks or no row matches. The numeric check keeps non-numeric text out of
    ''' the concatenated WHERE clause.
    ''' </summary>
    Public Function F_IdBeneficiarioDR(ByRef id) As Double
        F_IdBeneficiarioDR = 0
        If IsNt(id) Then Exit Function
        If Not IsNumeric(id) Then Exit Function
        Dim Mytable As New ADODB.Recordset

        ' sqll is not declared here, so it is shared with the other lookups and holds only the
        ' most recently built query.
        sqll = "select * from donazioniricevute where IdNum = " & id

        With Mytable
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                F_IdBeneficiarioDR = .Fields("IdBeneficiario").Value
            End If
            .Close()
        End With

    End Function

    ''' <summary>
    ''' Returns the IdNum of a donazioniricevute row linking the donor (matched on idcontatto) to
    ''' the beneficiary, or 0. Both arguments must be numeric. There is no ORDER BY, so when several
    ''' rows match, the database decides which one comes first.
    ''' </summary>
    Public Function F_IdDonazioneRicevuta(ByRef idDonatore, ByRef IdBeneficiario) As Double
        F_IdDonazioneRicevuta = 0
        If IsNt(idDonatore) Then Exit Function
        If IsNt(IdBeneficiario) Then Exit Function
        If Not IsNumeric(idDonatore) Or Not IsNumeric(IdBeneficiario) Then Exit Function
        Dim Mytable As New ADODB.Recordset

        sqll = "select * from donazioniricevute where idcontatto = " & idDonatore & " and idbeneficiario = " & IdBeneficiario

        With Mytable
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                F_IdDonazioneRicevuta = .Fields("IdNum").Value
            End If
            .Close()
        End With

        Exit Function
    End Function


    ''' <summary>
    ''' Totals donazione for one donation row over the range from Iddate to IdFine in two passes,
    ''' and the same Mytable object is reopened for the second. Rows inside the range count in full.
    ''' Rows that start before Iddate and end inside the range count in proportion to the months
    ''' left. Returns 0 when any guard fails.
    ''' </summary>
    Public Function F_Invii(ByRef idRigaDonazione, ByRef Iddate, ByRef IdFine) As Decimal
        Dim Mesi As Integer
        Dim Mesi_Date As Integer


        F_Invii = 0

        If IsNt(idRigaDonazione) Then Exit Function
        If Not IsNumeric(idRigaDonazione) Then Exit Function
        If IsNt(Iddate) Then Exit Function
        If IsNt(IdFine) Then Exit Function
        Dim Mytable As New ADODB.Recordset


        ' BETWEEN is inclusive at both ends, so rows starting on Iddate or ending on IdFine count
        ' in full. When nothing matches, SUM still returns one row with a NULL value, which the
        ' IsNt check below skips.
        sqll = "select sum(donazione) as donazione from donazioniinviate"
        sqll = sqll & " where "
        sqll = sqll & " idDonazione = " & idRigaDonazione & "  and"
        sqll = sqll & " DataInizio between " & StringaData(Iddate) & " and"
        sqll = sqll & StringaData(IdFine) & " and"
        sqll = sqll & " datafine between"
        sqll = sqll & StringaData(Iddate) & " and"
        sqll = sqll & StringaData(IdFine)

        With Mytable
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then

                If Not IsNt(.Fields("Donazione").Value) Then
                    F_Invii = .Fields("Donazione").Value
                End If
            End If
            .Close()
        End With


        ' Grouping by DataInizio and datafine gives one summed amount per distinct period, so each
        ' period is prorated with its own month count.
        sqll = "select sum(donazione) as donazione, DataInizio, datafine  from donazioniinviate"
        sqll = sqll & " where "
        sqll = sqll & " idDonazione = " & idRigaDonazione & "  and"

        sqll = sqll & " DataInizio < " & StringaData(Iddate) & " and"
        sqll = sqll & " datafine between"
        sqll = sqll & StringaData(Iddate) & " and"
        sqll = sqll & StringaData(IdFine)
        sqll = sqll & " group by DataInizio, datafine "

        With Mytable
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            Do While Not .EOF
                ' Six months is the fallback divisor used when a row lacks either date.
                Mesi = 6

                If Not IsNt(.Fields("DataInizio").Value) And Not IsNt(.Fields("DataFine").Value) Then
                    ' DateDiff by month counts calendar-month boundaries crossed. For example,
                    ' DataInizio on the 1st of January and DataFine on the 1st of July give Mesi
                    ' 6. With Iddate on the 1st of April, Mesi_Date is 3, so 600 contributes 600 /
                    ' 6 * 3 = 300.
                    Mesi = DateDiff(DateInterval.Month, .Fields("DataInizio").Value, .Fields("DataFine").Value)
                    'AS INVITO DA  QUesta data in poi VIA
                    Mesi_Date = DateDiff(DateInterval.Month, Iddate, .Fields("DataFine").Value)
                End If

                If Not IsNt(.Fields("Donazione").Value) Then
                    If Not IsNt(Mesi) Then
                        F_Invii = F_Invii + (.Fields("Donazione").Value / Mesi) * Mesi_Date
                    End If


                End If
                .MoveNext()
            Loop
            .Close()
        End With

    End Function

    ''' <summary>
    ''' Works like F_Invii, but the in-range pass sums donazione plus dono, while the prorated pass
    ''' uses donazione alone and only covers rows ending before MinoreStringaData(IdFine). Runtime
    ''' errors are re-raised to the caller.
    ''' </summary>
    Public Function F_InviiTotale(ByRef idRigaDonazione, ByRef Iddate, ByRef IdFine) As Decimal
        Dim Mesi As Integer
        Dim Mesi_Date As Integer
        Dim Rvalore As Double
        Dim NData As Date
        Dim Mdata As Date
        F_InviiTotale = 0

        If IsNt(idRigaDonazione) Then Exit Function
        If Not IsNumeric(idRigaDonazione) Then Exit Function
        If IsNt(Iddate) Then Exit Function
        If IsNt(IdFine) Then Exit Function
        Dim Mytable As New ADODB.Recordset


        ' In SQL, a row where either donazione or dono is NULL makes the addition NULL, and SUM
        ' ignores it, so that row adds nothing.
        sqll = "select sum(donazione+dono) as donazione from donazioniinviate"
        sqll = sqll & " where "
        sqll = sqll & " idDonazione = " & idRigaDonazione & "  and"
        sqll = sqll & " DataInizio between " & StringaData(Iddate) & " and"
        sqll = sqll & StringaData(IdFine) & " and"
        sqll = sqll & " datafine between"
        sqll = sqll & StringaData(Iddate) & " and"
        sqll = sqll & StringaData(IdFine)


        With Mytable
            ' From here on, any runtime error is passed back to the caller. An empty query leaves
            ' the running total as it stands.
            On Error GoTo RattiRicaviSelez
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If Not .EOF Then

                If Not IsNt(.Fields("Donazione").Value) Then
                    F_InviiTotale = .Fields("Donazione").Value
                End If
            End If

        End With
        ' Close is reached only when Open succeeded.
        Mytable.Close()
        Mytable = Nothing



        ' A separate recordset is used here because Mytable was set to Nothing above.
        Dim ricordset As New ADODB.Recordset

        ' Selects rows that start before Iddate and end from Iddate up to before
        ' MinoreStringaData(IdFine). Each row is then prorated from Iddate to its DataFine.
        sqll = "select sum(donazione) as donazione, DataInizio, datafine  from donazioniinviate"
        sqll = sqll & " where "
        sqll = sqll & " idDonazione = " & idRigaDonazione & "  and"

        sqll = sqll & " DataInizio < " & StringaData(Iddate) & " and"
        sqll = sqll & " datafine >= " & StringaData(Iddate) & " and"
        sqll = sqll & " datafine < " & MinoreStringaData(IdFine)
        sqll = sqll & " group by DataInizio, datafine "


        With ricordset
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

            Do While Not .EOF
                Mesi = 6

                If Not IsNt(.Fields("DataInizio").Value) And Not IsNt(.Fields("DataFine").Value) Then
                    NData = .Fields("DataInizio").Value
                    Mdata = .Fields("DataFine").Value
                    Mesi = DateDiff(DateInterval.Month, NData, Mdata)
                    'AS INVITO DA  QUesta data in poi VIA
                    Mesi_Date = DateDiff(DateInterval.Month, Iddate, Mdata)
                End If

                If Not IsNt(.Fields("Donazione").Value) Then
                    Rvalore = .Fields("Donazione").Value
                    If Not IsNt(Mesi) Then
                        ' Rvalore is a Double, so the share is computed in floating point and then
                        ' added to the Decimal total.
                        F_InviiTotale = F_InviiTotale + Rvalore / Mesi * Mesi_Date
                    End If
                End If
                .MoveNext()
            Loop
            .Close()
        End With
        ricordset = Nothing

        ' Leaving here keeps the normal path from falling into the re-raise handler below.
        Exit Function
RattiRicaviSelez:
        ' Raising again with the same number, source and description hands the original error to
        ' the caller after the function exits.
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Returns the Multipli value of the periodi row with this id, and 1 when the id is invalid or
    ''' not found.
    ''' </summary>
    Public Function F_Multipli(ByRef id) As Double
        F_Multipli = 1
        If IsNt(id) Then Exit Function
        If Not IsNumeric(id) Then Exit Function
        Dim Mytable As New ADODB.Recordset

        sqll = "select * from periodi where id = " & id

        With Mytable
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If Not .EOF Then
                F_Multipli = .Fields("Multipli").Value
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Derives a month count from the period's Multipli and returns 1 when the id is invalid or not
    ''' found.
    ''' </summary>
    Public Function F_Mesi(ByRef id) As Double
        F_Mesi = 1
        If IsNt(id) Then Exit Function
        If Not IsNumeric(id) Then Exit Function
        Dim Mytable As New ADODB.Recordset

        sqll = "select * from periodi where id = " & id

        With Mytable
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If Not .EOF Then
                ' Int truncates the result. For example, Multipli 2 gives 365 / 2 / 30 = 6.08, so
                ' 6, and Multipli 12 gives 1.01, so 1.
                F_Mesi = Int(365 / .Fields("Multipli").Value / 30)
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Returns True only when the TabellaUilityConti row with id 7 exists and its Lunghezza is not
    ''' NULL.
    ''' </summary>
    Public Function F_SoloLoco() As Boolean
        ' Errors do not reach the caller, so a failed open or read simply leaves the result False.
        On Error Resume Next
        Dim Mytable As New ADODB.Recordset

        sqll = "select * from TabellaUilityConti where id = 7"

        With Mytable
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                .MoveFirst()
                If Not IsNt(.Fields("Lunghezza").Value) Then
                    F_SoloLoco = True
                End If
            End If

        End With
        Mytable.Close()
    End Function

    ''' <summary>
    ''' Returns the DescStato text for a numeric state id, or an empty string when the id is
    ''' invalid, not found, or the description is NULL.
    ''' </summary>
    Public Function F_DescStato(ByRef C_Stato) As String


        Dim mytable As New ADODB.Recordset
        F_DescStato = ""

        If IsNt(C_Stato) Then Exit Function
        If Not IsNumeric(C_Stato) Then Exit Function
        ' Builds the query in Ssql rather than sqll, and Ssql is likewise not declared locally.
        Ssql = "select *"
        Ssql = Ssql & " from stati"
        Ssql = Ssql & " where idstato =" & C_Stato

        With mytable
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If Not .EOF Then
                If Not IsNt(.Fields("DescStato").Value) Then
                    F_DescStato = .Fields("DescStato").Value
                End If
            End If

            .Close()
        End With

    End Function


    ''' <summary>
    ''' Keys the partitadoppia lookup on the outside values N_transizione and Sede_Passaggio. When
    ''' either is missing or non-numeric, or no row matches, the function returns the default Date
    ''' value.
    ''' </summary>
    Public Function F_DataReport() As Date
        If IsNt(N_transizione) Or IsNt(Sede_Passaggio) Then Exit Function
        If Not IsNumeric(N_transizione) Or Not IsNumeric(Sede_Passaggio) Then Exit Function
        Dim Mytable As New ADODB.Recordset

        With Mytable
            .Open("select * from partitadoppia where numerotransazione = " & N_transizione & " and idsede = " & Sede_Passaggio, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If Not .EOF Then
                F_DataReport = .Fields("DataReport").Value
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Returns NumeroLineaFinanziaria for the given finanziatore id, or an empty string. The Codice
    ''' argument plays no part in the query.
    ''' </summary>
    Public Function F_NumeroLineaFinanziaria(ByRef C_finanziatore As Integer, Optional ByRef Codice As String = "") As String
        F_NumeroLineaFinanziaria = ""
        If IsNt(C_finanziatore) Then Exit Function
        Dim Mytable As New ADODB.Recordset
        Dim sql As String
        With Mytable
            sql = "select * from finanziatore where idfinanziatore = " & C_finanziatore
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                F_NumeroLineaFinanziaria = .Fields("NumeroLineaFinanziaria").Value
            End If
            .Close()
        End With

    End Function

    ''' <summary>
    ''' Joins the donor's category link to DonatoriCategoria and returns the tipo of the first
    ''' category found, or an empty string.
    ''' </summary>
    Public Function F_GruppoDonatore(ByRef C_Contatto) As String
        Dim Mytable As New ADODB.Recordset
        Dim sql As String
        F_GruppoDonatore = ""
        If IsNt(C_Contatto) Then Exit Function
        If Not IsNumeric(C_Contatto) Then Exit Function
        sql = "SELECT "
        sql = sql & " DonatoriCategoria.tipo "
        sql = sql & " FROM "
        sql = sql & " DonatoreCategoria  "
        sql = sql & " inner join DonatoriCategoria on DonatoriCategoria.idcategoria= DonatoreCategoria.idcategoria "
        sql = sql & " where iddonatore = " & C_Contatto

        With Mytable
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                F_GruppoDonatore = .Fields("tipo").Value
            End If
            .Close()
        End With

    End Function



    ''' <summary>
    ''' Finds a donor whose nome and cognome match the two inputs in either order, and returns 0
    ''' only when both inputs fail IsNt. Each value is trimmed and has its single quotes doubled.
    ''' With only nome given as A, the filter becomes ( nome like 'A') Or ( cognome like 'A').
    ''' </summary>
    Public Function F_IdDonatore(ByRef nome, ByRef cognome) As Integer
        Dim sql As String
        F_IdDonatore = 0
        If IsNt(nome) And IsNt(cognome) Then Exit Function
        Dim Mytable As New ADODB.Recordset
        With Mytable
            sql = "SELECT * from donatori "
            sql = sql & " where ("
            If Not IsNt(nome) Then sql = sql & " nome like  '" & Replace(Trim(nome), "'", "''") & "'"
            If Not IsNt(cognome) Then
                If Not IsNt(nome) Then sql = sql & " and   "
                sql = sql & " cognome like  '" & Replace(Trim(cognome), "'", "''") & "'"
            End If
            ' The second group swaps the inputs, so a name entered as surname first still matches
            ' the same donor.
            sql = sql & ") Or ("
            If Not IsNt(cognome) Then sql = sql & " nome like  '" & Replace(Trim(cognome), "'", "''") & "'"
            If Not IsNt(nome) Then
                If Not IsNt(cognome) Then sql = sql & " and   "
                sql = sql & " cognome like  '" & Replace(Trim(nome), "'", "''") & "'"
            End If
            sql = sql & ")"
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                F_IdDonatore = .Fields("IdNum").Value
            End If
            .Close()
        End With

    End Function

    ''' <summary>
    ''' Matches the text anywhere in contatti.nomesocietà and returns the donatori IdNum of the
    ''' first linked contact, or 0.
    ''' </summary>
    Public Function F_IdDonatoreDaNome(ByRef Testo) As Integer
        Dim sql As String
        F_IdDonatoreDaNome = 0
        If IsNt(Testo) Then Exit Function
        Dim Mytable As New ADODB.Recordset
        With Mytable
            sql = "SELECT donatori.IdNum from contatti inner join donatori on donatori.idcontatto = contatti.idcontatto"
            sql = sql & " where "
            sql = sql & " nomesocietà like  '%" & Controlla_Likestringa(Testo) & "%'"
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                F_IdDonatoreDaNome = .Fields("IdNum").Value
            End If
            .Close()
        End With

    End Function

    ''' <summary>
    ''' Matches on the same company-name text as F_IdDonatoreDaNome, but returns the contact's own
    ''' idContatto without requiring a donor row.
    ''' </summary>
    Public Function F_IdContattoDaNome(ByRef Testo) As Integer
        Dim sql As String
        F_IdContattoDaNome = 0
        If IsNt(Testo) Then Exit Function
        Dim Mytable As New ADODB.Recordset
        With Mytable
            sql = "SELECT * from contatti "
            sql = sql & " where "
            sql = sql & " nomesocietà like  '%" & Controlla_Likestringa(Testo) & "%'"
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                F_IdContattoDaNome = .Fields("idContatto").Value
            End If
            .Close()
        End With

    End Function

    ''' <summary>
    ''' Maps a contact id to the IdNum of its donatori row, the reverse of F_Donatore.
    ''' </summary>
    Function F_DonatoreContatto(ByRef C_Contatto) As Integer
        F_DonatoreContatto = 0
        If IsNt(C_Contatto) Then Exit Function
        If Not IsNumeric(C_Contatto) Then Exit Function
        Dim Mytable As New ADODB.Recordset
        With Mytable
            .Open("SELECT * from donatori where idcontatto  = " & C_Contatto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                F_DonatoreContatto = .Fields("IdNum").Value
            End If
            .Close()
        End With

    End Function

    ''' <summary>
    ''' Although the parameter is named C_Contatto, it is matched against donatori.IdNum, and the
    ''' function returns that donor's idContatto.
    ''' </summary>
    Function F_Donatore(ByRef C_Contatto) As Integer
        F_Donatore = 0
        If IsNt(C_Contatto) Then Exit Function
        If Not IsNumeric(C_Contatto) Then Exit Function
        Dim Mytable As New ADODB.Recordset
        With Mytable
            .Open("SELECT * from donatori where IdNum  = " & C_Contatto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                F_Donatore = .Fields("idContatto").Value
            End If
            .Close()
        End With

    End Function



    ''' <summary>
    ''' Resolves a contact's group through its IdTipoAnagrafica in tipoanagrafica, returning 0 when
    ''' the input is invalid or nothing is found.
    ''' </summary>
    Function F_IdGruppoContatti(ByRef C_Contatto) As Integer
        Dim Mytable As New ADODB.Recordset
        F_IdGruppoContatti = 0
        If IsNt(C_Contatto) Then Exit Function
        If Not IsNumeric(C_Contatto) Then Exit Function
        ' The handler resumes at the statement after any failure, so errors never reach the
        ' caller.
        On Error GoTo VediContatore
        With Mytable
            .Open("SELECT tipoanagrafica.IdGruppo from contatti INNER JOIN tipoanagrafica ON contatti.IdTipoAnagrafica = tipoanagrafica.IdTipoAnagrafica  where contatti.idcontatto  = " & C_Contatto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                F_IdGruppoContatti = .Fields("IdGruppo").Value
            End If
            .Close()
        End With
        Mytable = Nothing

        Exit Function
VediContatore:
        Resume Next
    End Function


    ''' <summary>
    ''' Reads IdBeneficiario from donazioniaperte, matching the argument against that table's IdNum
    ''' rather than a contact id.
    ''' </summary>
    Function F_Beneficiario(ByRef C_Contatto) As Integer
        F_Beneficiario = 0
        If IsNt(C_Contatto) Then Exit Function
        If Not IsNumeric(C_Contatto) Then Exit Function
        Dim Mytable As New ADODB.Recordset
        With Mytable
            .Open("SELECT * from donazioniaperte where IdNum  = " & C_Contatto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                F_Beneficiario = .Fields("IdBeneficiario").Value
            End If
            .Close()
        End With

    End Function

    ''' <summary>
    ''' Takes a received-donation IdNum, follows its iddonazione to the open donation and returns
    ''' that donation's idprogetto. When the input is invalid or no row matches, it returns 101.
    ''' </summary>
    Function F_ProgettoDonazione(ByRef C_Donazione) As Integer
        F_ProgettoDonazione = 101
        If IsNt(C_Donazione) Then Exit Function
        If Not IsNumeric(C_Donazione) Then Exit Function
        Dim Mytable As New ADODB.Recordset
        With Mytable
            .Open("SELECT * from donazioniaperte inner join donazioniricevute on donazioniaperte.IdNum = donazioniricevute.iddonazione where donazioniricevute.IdNum  = " & C_Donazione, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                F_ProgettoDonazione = .Fields("idprogetto").Value
            End If
            .Close()
        End With

    End Function

End Module
