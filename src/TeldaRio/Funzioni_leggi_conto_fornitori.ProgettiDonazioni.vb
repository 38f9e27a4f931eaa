' Reads single values about projects, donations and sites from the database through ADO recordsets
' on the shared connection cn. Most functions return their default (0, Today, "Unknown" or " ")
' when the argument is null, before any query runs. Otherwise they open one query, read the first
' row and close it. Ids chain between them: a received donation (donazioniricevute.IdNum) leads to
' its parent donation through F_Donazione, and that parent's donazionidettagli rows hold the
' quotas and amounts. Query text goes through the shared variables Ssql and sqll, and
' CaricaArraySediStato fills the shared ArraySediStati, NumArrS and i from Id_Stato.
Imports System.Data.SqlClient
Imports ADODB
Imports TeldaRio.CaricaDatiCombo
Imports TeldaRio.ModuliUniversali
Imports TeldaRio.VariabiliComuni
Imports TeldaRio.CreaRecordset
Partial Module Funzioni_leggi_conto_fornitori
    ''' <summary>
    ''' Returns a correspondent linked to the project's open donations, or 0 when the project is
    ''' null or has none above zero.
    ''' </summary>
    Function F_idCorrispondente(ByRef C_Progetto As Object) As Double
        F_idCorrispondente = 0
        If IsNt(C_Progetto) = True Then
            Exit Function
        End If

        Dim rs As New Recordset
        With rs
            ' GROUP BY reduces the rows to distinct values and there is no ORDER BY. When a
            ' project's donations have several correspondents, the one returned is whichever the
            ' database lists first.
            .Open("select idCorrispondente from donazioniaperte where idcorrispondente > 0 and idprogetto = " & C_Progetto & " group by idcorrispondente", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("IdCorrispondente").Value) = False Then
                    F_idCorrispondente = .Fields("IdCorrispondente").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same pattern as F_idCorrispondente, for the IdGruppo of the project's open donations. Groups
    ''' of 0 or less are excluded by the query, so 0 only means that none was found.
    ''' </summary>
    Function F_idProventiSad(ByRef C_Progetto As Object) As Double
        F_idProventiSad = 0
        If IsNt(C_Progetto) = True Then
            Exit Function
        End If

        Dim rs As New Recordset
        With rs
            .Open("select IdGruppo from donazioniaperte where IdGruppo > 0 and idprogetto = " & C_Progetto & " group by IdGruppo", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("IdGruppo").Value) = False Then
                    F_idProventiSad = .Fields("IdGruppo").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same pattern again, on IdGruppoSad. The field is read as "IdGrupposad", which works because
    ''' ADO matches field names without regard to case.
    ''' </summary>
    Function F_idOneriSad(ByRef C_Progetto As Object) As Double
        F_idOneriSad = 0
        If IsNt(C_Progetto) = True Then
            Exit Function
        End If

        Dim rs As New Recordset
        With rs
            .Open("select IdGruppoSad from donazioniaperte where IdGruppoSad > 0 and idprogetto = " & C_Progetto & " group by IdGruppoSad", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("IdGrupposad").Value) = False Then
                    F_idOneriSad = .Fields("IdGrupposad").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Largest QuotaOng among the detail rows of every open donation of the project.
    ''' </summary>
    Function F_maxQuotaOngSad(ByRef C_Progetto As Object) As Double
        Dim S_sql As String
        F_maxQuotaOngSad = 0
        If IsNt(C_Progetto) = True Then
            Exit Function
        End If

        Dim rs As New Recordset
        With rs
            S_sql = "select max(Quotaong) as importo from donazioniaperte "
            S_sql = S_sql & " inner join donazionidettagli on donazioniaperte.IdNum = donazionidettagli.iddonazione"
            S_sql = S_sql & " where donazioniaperte.idprogetto = " & C_Progetto
            ' MAX always yields one row. With no matching detail rows its value is null, so the
            ' result stays 0.
            .Open(S_sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("importo").Value) = False Then
                    F_maxQuotaOngSad = .Fields("importo").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same as F_maxQuotaOngSad, but for the largest QuotaControparte.
    ''' </summary>
    Function F_maxQuotaPartnerSad(ByRef C_Progetto As Object) As Double
        Dim S_sql As String
        F_maxQuotaPartnerSad = 0
        If IsNt(C_Progetto) = True Then
            Exit Function
        End If

        Dim rs As New Recordset
        With rs
            S_sql = "select max(QuotaControparte) as importo from donazioniaperte "
            S_sql = S_sql & " inner join donazionidettagli on donazioniaperte.IdNum = donazionidettagli.iddonazione"
            S_sql = S_sql & " where donazioniaperte.idprogetto = " & C_Progetto
            .Open(S_sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("importo").Value) = False Then
                    F_maxQuotaPartnerSad = .Fields("importo").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same as F_maxQuotaOngSad, but for the largest Importo of a single detail row, not a total.
    ''' </summary>
    Function F_MaxImportoSad(ByRef C_Progetto As Object) As Double
        Dim S_sql As String
        F_MaxImportoSad = 0
        If IsNt(C_Progetto) = True Then
            Exit Function
        End If

        Dim rs As New Recordset
        With rs
            S_sql = "select max(Importo) as importo from donazioniaperte "
            S_sql = S_sql & " inner join donazionidettagli on donazioniaperte.IdNum = donazionidettagli.iddonazione"
            S_sql = S_sql & " where donazioniaperte.idprogetto = " & C_Progetto
            .Open(S_sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("importo").Value) = False Then
                    F_MaxImportoSad = .Fields("importo").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Finds a project whose TitoloBreve contains Testo and returns its ID, or 0 when none matches.
    ''' </summary>
    Function F_IdTitoloBreve(ByVal Testo As String) As Long
        F_IdTitoloBreve = 0
        If IsNt(Testo) = True Then
            Exit Function
        End If
        Dim rs As New Recordset
        With rs
            Dim S_sql As String
            S_sql = "SELECT ID from Progetti "
            S_sql = S_sql & " where "
            ' The text is wrapped in % on both sides, so "Rio" matches any title containing it.
            ' Controlla_Likestringa prepares the text before it goes into the literal. With
            ' several matches, the first row returned wins, since there is no ORDER BY.
            S_sql = S_sql & " TitoloBreve like  '%" & Controlla_Likestringa(Testo) & "%'"
            .Open(S_sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_IdTitoloBreve = .Fields("id").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same pattern as F_idOneriSad, on IdGruppoPartner, for the project's open donations.
    ''' </summary>
    Function F_idOneriPartner(ByRef C_Progetto As Object) As Double
        F_idOneriPartner = 0
        If IsNt(C_Progetto) = True Then
            Exit Function
        End If

        Dim rs As New Recordset
        With rs
            .Open("select IdGruppoPartner from donazioniaperte where IdGruppoPartner > 0 and idprogetto = " & C_Progetto & " group by IdGruppoPartner", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("IdGruppopartner").Value) = False Then
                    F_idOneriPartner = .Fields("IdGruppopartner").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the counterpart of the project's donation details, or 0.
    ''' </summary>
    Function F_idPartner(ByRef C_Donazione As Object) As Decimal
        F_idPartner = 0
        If IsNt(C_Donazione) = True Then
            Exit Function
        End If
        Dim rs As New Recordset
        With rs
            Ssql = "select "
            Ssql = Ssql & " idcontroparte "
            Ssql = Ssql & " from "
            Ssql = Ssql & " donazioniaperte inner join donazionidettagli on "
            Ssql = Ssql & " donazioniaperte.IdNum = donazionidettagli.iddonazione"
            ' The argument is compared with donazioniaperte.idprogetto, so a project id is
            ' expected here. The descending order makes the highest idcontroparte come first.
            Ssql = Ssql & " where donazioniaperte.idprogetto = " & C_Donazione & " order by idcontroparte desc"
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("idcontroparte").Value) = False Then
                    F_idPartner = .Fields("idcontroparte").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Takes a received donation id and returns the largest QuotaControparte among its parent
    ''' donation's detail rows, or 0.
    ''' </summary>
    Function F_QuotaControparteDonazione(ByRef C_Donazione As Object) As Decimal
        F_QuotaControparteDonazione = 0
        If IsNt(C_Donazione) = True Then
            Exit Function
        End If
        Dim rs As New Recordset
        With rs
            Ssql = "select "
            Ssql = Ssql & " QuotaControparte "
            Ssql = Ssql & " from "
            Ssql = Ssql & " donazionidettagli"
            ' Ssql is shared and F_Donazione rewrites it during this line. VB evaluates operands
            ' left to right, so the text built so far is read before the call and the assignment
            ' stores the complete query. Moving the call into a separate statement before these
            ' lines would lose the start of the query.
            Ssql = Ssql & " where iddonazione = " & F_Donazione(C_Donazione)
            Ssql = Ssql & " order by QuotaControparte desc"
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("quotacontroparte").Value) = False Then
                    F_QuotaControparteDonazione = .Fields("quotacontroparte").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the last DataFine among the received donation's collections. Without one it falls
    ''' back to the donation's DataDonazione, and then to Today when that is missing too.
    ''' </summary>
    Function F_DataUltima(ByRef C_Donazione As Object) As Date
        F_DataUltima = Today
        If IsNt(C_Donazione) = True Then
            Exit Function
        End If
        Dim rs As New Recordset
        With rs
            ' For donation 12 with collections ending on 31/03 and 30/06, MAX gives 30/06. With no
            ' collections, MAX still returns one row whose value is null, so the Else branch below
            ' runs.
            Ssql = "select "
            Ssql = Ssql & " Max(Datafine) as datafine"
            Ssql = Ssql & " from "
            Ssql = Ssql & " donazioniincassi"
            Ssql = Ssql & " where iddonazionericevuta = " & C_Donazione
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("DataFine").Value) = False Then
                    F_DataUltima = .Fields("DataFine").Value
                Else
                    ' The recordset is closed before it is reopened on donazioniricevute, because
                    ' ADO will not open a recordset that is already open.
                    .Close()
                    Ssql = "select "
                    Ssql = Ssql & " *"
                    Ssql = Ssql & " from "
                    Ssql = Ssql & " donazioniricevute"
                    Ssql = Ssql & " where IdNum = " & C_Donazione
                    .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    If .EOF = False AndAlso IsNt(.Fields("DataDonazione").Value) = False Then
                        F_DataUltima = .Fields("DataDonazione").Value
                    End If
                End If
            Else
                ' Same fallback as above, for a result with no rows at all.
                .Close()
                Ssql = "select "
                Ssql = Ssql & " *"
                Ssql = Ssql & " from "
                Ssql = Ssql & " donazioniricevute"
                Ssql = Ssql & " where IdNum = " & C_Donazione
                .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If .EOF = False AndAlso IsNt(.Fields("DataDonazione").Value) = False Then
                    F_DataUltima = .Fields("DataDonazione").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Like F_QuotaControparteDonazione, but for QuotaOng. It uses the local S_sql, so the call to
    ''' F_Donazione does not touch this query.
    ''' </summary>
    Function F_QuotaOngDonazione(ByRef C_Donazione As Object) As Decimal
        Dim S_sql As String
        F_QuotaOngDonazione = 0
        If IsNt(C_Donazione) = True Then
            Exit Function
        End If

        Dim rs As New Recordset
        With rs
            S_sql = "select "
            S_sql = S_sql & " QuotaOng "
            S_sql = S_sql & " from "
            S_sql = S_sql & " donazionidettagli"
            S_sql = S_sql & " where iddonazione = " & F_Donazione(C_Donazione)
            S_sql = S_sql & " order by QuotaOng desc"
            .Open(S_sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("QuotaOng").Value) = False Then
                    F_QuotaOngDonazione = .Fields("QuotaOng").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Maps a received donation (donazioniricevute.IdNum) to the id of its parent donation, or 0
    ''' when it is not found. The quota functions above depend on it.
    ''' </summary>
    Function F_Donazione(ByRef C_Donazione As Object) As Decimal
        F_Donazione = 0
        If IsNt(C_Donazione) = True Then
            Exit Function
        End If
        Dim rs As New Recordset
        With rs
            Ssql = "select "
            Ssql = Ssql & " * "
            Ssql = Ssql & " from "
            Ssql = Ssql & " donazioniricevute "
            Ssql = Ssql & " where donazioniricevute.IdNum = " & C_Donazione
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_Donazione = .Fields("idDonazione").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the IdNum of an open donation of the project, the first one returned when there are
    ''' several, or 0.
    ''' </summary>
    Function F_IdDonazioneFromProject(ByRef C_Progetto As Object) As Decimal
        F_IdDonazioneFromProject = 0
        If IsNt(C_Progetto) = True Then
            Exit Function
        End If
        Dim rs As New Recordset
        With rs
            Ssql = "select "
            Ssql = Ssql & " * "
            Ssql = Ssql & " from "
            Ssql = Ssql & " donazioniaperte "
            Ssql = Ssql & " where idprogetto = " & C_Progetto
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_IdDonazioneFromProject = .Fields("IdNum").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Reads the Donazione amount of one received donation, or 0 when the row is missing.
    ''' </summary>
    Function F_ImportoDonazioneRic(ByRef C_Donazione As Object) As Decimal
        F_ImportoDonazioneRic = 0
        If IsNt(C_Donazione) = True Then
            Exit Function
        End If
        Dim rs As New Recordset
        With rs
            .Open("select * from donazioniricevute where IdNum = " & C_Donazione, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_ImportoDonazioneRic = .Fields("Donazione").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' The argument is a parent donation id, matched on donazionidettagli.iddonazione.
    ''' </summary>
    Function F_ImportoDonazione(ByRef C_Donazione As Object) As Decimal
        F_ImportoDonazione = 0
        If IsNt(C_Donazione) = True Then
            Exit Function
        End If
        Dim rs As New Recordset
        With rs
            ' Only the first detail row's importo is read. Other detail rows of the same donation
            ' are not added in.
            .Open("select * from donazionidettagli where iddonazione = " & C_Donazione, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_ImportoDonazione = .Fields("importo").Value
            End If
            .Close()
        End With
    End Function
    ''' <returns>Ritorna Gruppo Proventi Sad</returns>
    Function F_GruppoProventiSAD(ByRef C_Donazione As Object) As Decimal
        ' Reads IdGruppo of the open donation whose IdNum is the argument, or 0 when it is not
        ' found.
        F_GruppoProventiSAD = 0
        If IsNt(C_Donazione) = True Then
            Exit Function
        End If
        Dim rs As New Recordset
        With rs
            .Open("select * from donazioniaperte where IdNum = " & C_Donazione, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_GruppoProventiSAD = .Fields("IdGruppo").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the balance area of the project from areabilprogetti, the first one when there are
    ''' several, or 0.
    ''' </summary>
    Function F_IdAreaBil(ByRef C_Progetto As Object) As Double
        F_IdAreaBil = 0
        If IsNt(C_Progetto) = True Then
            Exit Function
        End If
        Dim rs As New Recordset
        With rs
            .Open("select * from areabilprogetti where idprogetto = " & C_Progetto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_IdAreaBil = .Fields("IdAreaBil").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns the description of a balance area, "Unknown" when the argument is null or no area
    ''' matches.
    ''' </summary>
    Function F_Area(ByRef C_Progetto As Object) As String
        F_Area = "Unknown"
        If IsNt(C_Progetto) = True Then
            Exit Function
        End If

        Dim rs As New Recordset
        With rs
            Ssql = "SELECT "
            Ssql = Ssql & " * from "
            Ssql = Ssql & " AreeBilanci "
            ' The argument is matched against idareabil, so an area id, such as the one from
            ' F_IdAreaBil, is what finds a row.
            Ssql = Ssql & " where idareabil = " & C_Progetto
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_Area = .Fields("descrizione").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Joins project, project-area link and area to return the area description for a project. A
    ''' single space is returned when nothing matches.
    ''' </summary>
    Function F_AreaBil(ByRef C_Progetto As Object) As String
        F_AreaBil = " "
        If IsNt(C_Progetto) = True Then
            Exit Function
        End If

        Dim rs As New Recordset
        With rs
            Ssql = "SELECT     progetti.TitoloBreve, AreeBilanci.Descrizione"
            Ssql = Ssql & " FROM         progetti INNER JOIN"
            Ssql = Ssql & " AreaBilProgetti ON progetti.ID = AreaBilProgetti.Idprogetto INNER JOIN"
            Ssql = Ssql & " AreeBilanci ON AreaBilProgetti.IdAreaBil = AreeBilanci.IdAreaBil"
            ' GROUP BY on title and description removes duplicate link rows. With several areas
            ' the first row returned is used.
            Ssql = Ssql & " where idprogetto = " & C_Progetto
            Ssql = Ssql & " GROUP BY progetti.TitoloBreve, AreeBilanci.Descrizione"
            .Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_AreaBil = .Fields("descrizione").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Same lookup as F_Donazione, returned as Double and built in the shared sqll.
    ''' </summary>
    Function F_IdDonazione(ByRef id As Object) As Double
        F_IdDonazione = 0
        If IsNt(id) = True Then
            Exit Function
        End If
        Dim rsRegComp As New Recordset

        sqll = "select * from donazioniricevute where IdNum = " & id
        With rsRegComp
            .Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_IdDonazione = .Fields("idDonazione").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Reads IdBeneficiario of an open donation by its IdNum, or 0 when it is not found.
    ''' </summary>
    Function F_IdBeneficiario(ByRef id As Object) As Double
        F_IdBeneficiario = 0
        If IsNt(id) = True Then
            Exit Function
        End If
        Dim rsRegComp As New Recordset

        sqll = "select * from donazioniaperte where IdNum = " & id
        With rsRegComp
            .Open(sqll, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                F_IdBeneficiario = .Fields("IdBeneficiario").Value
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Fills ArraySediStati with the idsede of every site of the state Id_Stato. With a null
    ''' Id_Stato, or no sites, the array is left holding only the value 1.
    ''' </summary>
    Sub CaricaArraySediStato()
        ReDim ArraySediStati(0)
        ArraySediStati(0) = 1
        ' i is shared, not local. After the loop it holds the number of sites read, and NumArrS
        ' holds the last index.
        i = 0
        If IsNt(Id_Stato) = True Then
            Exit Sub
        End If
        Dim rsS As New Recordset

        With rsS
            .Open("select * from elencosedi where idstato = " & Id_Stato, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' The array grows by one slot per row, and the first row overwrites the initial 1. For
            ' sites 4 and 7, ArraySediStati becomes {4, 7}, NumArrS becomes 1 and i becomes 2.
            Do Until .EOF = True
                NumArrS = i
                ReDim Preserve ArraySediStati(i)
                ArraySediStati(i) = .Fields("idsede").Value
                i = i + 1
                .MoveNext()
            Loop
            .Close()
        End With
    End Sub
End Module
