' Reads single values about projects and donations from the database, such as account, recipient,
' referent and partner ids, largest quotas or amounts, dates and descriptions. Every function
' takes an id and returns a default (0, Today or "Unknown") when IsNt accepts the argument or no
' row matches. Otherwise it opens a recordset on cn, copies one field from the first row and
' closes the recordset. Some results feed other lookups: F_Donazione turns a received-donation id
' into the donation id that F_QuotaControparteDonazione and F_QuotaOngDonazione filter on, and
' F_IdAreaBil yields the area id that F_Area reads. Apart from cn and, in some functions, the Ssql
' string, which is not declared inside them, no state is shared, so the order of calls does not
' matter.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Module Funzioni_leggi_conto_fornitori
    ''' <summary>
    ''' Returns the first positive iddestinatario among the project's open donations, or 0. GROUP BY
    ''' collapses repeats into one row per distinct id. There is no ORDER BY, so when a project has
    ''' two different recipients, the database decides which one comes first.
    ''' </summary>
    Public Function F_idDestinatario(ByRef C_Progetto) As Double
        F_idDestinatario = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Progetto) Then Exit Function

        rs.Open("select iddestinatario from donazioniaperte where iddestinatario > 0 and idprogetto = " & NumeroSql(C_Progetto) & _
                " group by iddestinatario", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            ' A null field leaves the default 0 in place, so a caller cannot tell a missing row
            ' from a null one.
            If Not IsNt(rs.Fields("iddestinatario").Value) Then F_idDestinatario = rs.Fields("iddestinatario").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Works like F_idDestinatario, but for idReferente: it returns the first distinct positive
    ''' referent of the project's open donations, or 0.
    ''' </summary>
    Public Function F_idReferente(ByRef C_Progetto) As Double
        F_idReferente = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Progetto) Then Exit Function

        rs.Open("select idReferente from donazioniaperte where idReferente > 0 and idprogetto = " & NumeroSql(C_Progetto) & _
                " group by idReferente", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs.Fields("idReferente").Value) Then F_idReferente = rs.Fields("idReferente").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Works like F_idDestinatario, but for idCorrispondente; rows with 0 or a negative id are
    ''' filtered out by the SQL, not by this code.
    ''' </summary>
    Public Function F_idCorrispondente(ByRef C_Progetto) As Double
        F_idCorrispondente = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Progetto) Then Exit Function

        rs.Open("select idCorrispondente from donazioniaperte where idcorrispondente > 0 and idprogetto = " & NumeroSql(C_Progetto) & _
                " group by idcorrispondente", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs.Fields("IdCorrispondente").Value) Then _
                F_idCorrispondente = rs.Fields("IdCorrispondente").Value
        End If
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Returns the first distinct positive idConto among the project's open donations, or 0.
    ''' F_ContoProventiSAD reads the same column, but it selects a single open donation by its own
    ''' id.
    ''' </summary>
    Public Function F_idProventiSad(ByRef C_Progetto) As Double
        F_idProventiSad = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Progetto) Then Exit Function

        rs.Open("select idConto from donazioniaperte where idConto > 0 and idprogetto = " & NumeroSql(C_Progetto) & _
                " group by idConto", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs.Fields("idconto").Value) Then _
                F_idProventiSad = rs.Fields("idconto").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Works like F_idProventiSad, but for the idContoSad column.
    ''' </summary>
    Public Function F_idOneriSad(ByRef C_Progetto) As Double
        F_idOneriSad = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Progetto) Then Exit Function

        rs.Open("select idContoSad from donazioniaperte where idContoSad > 0 and idprogetto = " & NumeroSql(C_Progetto) & _
                " group by idContoSad", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs.Fields("idcontosad").Value) Then _
                F_idOneriSad = rs.Fields("idcontosad").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Joins each open donation of the project to its detail rows and takes the largest Quotaong.
    ''' MAX returns one row even when nothing joins, with a null value, so the IsNt check then keeps
    ''' 0. For example, details with 100 and 250 give 250.
    ''' </summary>
    Public Function F_maxQuotaOngSad(ByRef C_Progetto) As Double
        F_maxQuotaOngSad = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Progetto) Then Exit Function

        Dim Sql As String
        Sql = "select max(Quotaong) as importo from donazioniaperte "
        Sql = Sql & " inner join donazionidettagli on donazioniaperte.idautonumber = donazionidettagli.iddonazione"
        Sql = Sql & " where donazioniaperte.idprogetto = " & NumeroSql(C_Progetto)
        rs.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs.Fields("importo").Value) Then F_maxQuotaOngSad = rs.Fields("importo").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Works like F_maxQuotaOngSad, but for QuotaControparte: details with 40 and 90 give 90.
    ''' </summary>
    Public Function F_maxQuotaPartnerSad(ByRef C_Progetto) As Double
        F_maxQuotaPartnerSad = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Progetto) Then Exit Function

        Dim Sql As String
        Sql = "select max(QuotaControparte) as importo from donazioniaperte "
        Sql = Sql & " inner join donazionidettagli on donazioniaperte.idautonumber = donazionidettagli.iddonazione"
        Sql = Sql & " where donazioniaperte.idprogetto = " & NumeroSql(C_Progetto)
        rs.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs.Fields("importo").Value) Then F_maxQuotaPartnerSad = rs.Fields("importo").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Works like F_maxQuotaOngSad, but for the Importo column of the joined detail rows.
    ''' </summary>
    Public Function F_MaxImportoSad(ByRef C_Progetto) As Double
        F_MaxImportoSad = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Progetto) Then Exit Function

        Dim Sql As String
        Sql = "select max(Importo) as importo from donazioniaperte "
        Sql = Sql & " inner join donazionidettagli on donazioniaperte.idautonumber = donazionidettagli.iddonazione"
        Sql = Sql & " where donazioniaperte.idprogetto = " & NumeroSql(C_Progetto)
        rs.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs.Fields("importo").Value) Then F_MaxImportoSad = rs.Fields("importo").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Finds a project whose TitoloBreve contains the text. The text passes through
    ''' Controlla_Likestringa and is wrapped in % on both sides, so it matches anywhere in the
    ''' title. Only the first matching row's ID is returned; with several matches, which one that is
    ''' depends on the database's row order.
    ''' </summary>
    Public Function F_IdTitoloBreve(ByVal Testo As String) As Long
        F_IdTitoloBreve = 0
        Dim rs As New ADODB.Recordset
        If IsNt(Testo) Then Exit Function

        Dim Sql As String
        Sql = "SELECT ID from Progetti "
        Sql = Sql & " where "
        Sql = Sql & " TitoloBreve like  '%" & Controlla_Likestringa(Testo) & "%'"
        rs.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            F_IdTitoloBreve = rs.Fields("id").Value
        End If
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Works like F_idDestinatario, but for idContoPartner, returning the first distinct positive
    ''' partner account, or 0.
    ''' </summary>
    Public Function F_idOneriPartner(ByRef C_Progetto) As Double
        F_idOneriPartner = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Progetto) Then Exit Function

        rs.Open("select idContoPartner from donazioniaperte where idContoPartner > 0 and idprogetto = " & NumeroSql(C_Progetto) & _
                " group by idContoPartner", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs.Fields("idcontopartner").Value) Then _
                F_idOneriPartner = rs.Fields("idcontopartner").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' The argument is compared with donazioniaperte.idprogetto, so it takes a project id whatever
    ''' its name says. The descending order puts the largest idcontroparte of the project's detail
    ''' rows first: ids 7 and 3 return 7.
    ''' </summary>
    Public Function F_idPartner(ByRef C_Donazione) As Decimal
        F_idPartner = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Donazione) Then Exit Function

        ' Ssql is not declared here, so this assignment overwrites a value that other code also
        ' uses.
        Ssql = "select "
        Ssql = Ssql & " idcontroparte "
        Ssql = Ssql & " from "
        Ssql = Ssql & " donazioniaperte inner join donazionidettagli on "
        Ssql = Ssql & " donazioniaperte.idautonumber = donazionidettagli.iddonazione"
        Ssql = Ssql & " where donazioniaperte.idprogetto = " & NumeroSql(C_Donazione) & " order by idcontroparte desc"
        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs.Fields("idcontroparte").Value) Then F_idPartner = rs.Fields("idcontroparte").Value
        End If
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Returns the largest QuotaControparte among the detail rows of one donation, found in two
    ''' steps. F_Donazione first maps the received-donation id to its idDonazione, then the details
    ''' are sorted descending. Example: received id 12 maps to donation 5, whose details hold 300
    ''' and 150, so the result is 300.
    ''' </summary>
    Public Function F_QuotaControparteDonazione(ByRef C_Donazione) As Decimal
        F_QuotaControparteDonazione = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Donazione) Then Exit Function

        Ssql = "select "
        Ssql = Ssql & " QuotaControparte "
        Ssql = Ssql & " from "
        Ssql = Ssql & " donazionidettagli"
        ' F_Donazione's result is added as is; when no received donation matches, it is 0 and the
        ' query looks for iddonazione = 0.
        Ssql = Ssql & " where iddonazione = " & F_Donazione(C_Donazione)
        Ssql = Ssql & " order by QuotaControparte desc"
        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs.Fields("quotacontroparte").Value) Then F_QuotaControparteDonazione = rs.Fields("quotacontroparte").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Returns the latest Datafine among the receipts of a received donation. If there is none, it
    ''' falls back to that donation's DataDonazione, and if that is missing too, to Today.
    ''' </summary>
    Public Function F_DataUltima(ByRef C_Donazione) As Date
        F_DataUltima = Today
        Dim rs As New ADODB.Recordset
        If IsNt(C_Donazione) Then Exit Function

        Ssql = "select "
        Ssql = Ssql & " Max(Datafine) as datafine"
        Ssql = Ssql & " from "
        Ssql = Ssql & " donazioniincassi"
        Ssql = Ssql & " where iddonazionericevuta = " & NumeroSql(C_Donazione)
        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            ' A null maximum means no receipt has a Datafine, so the code goes on to the
            ' donation's own date.
            If Not IsNt(rs.Fields("DataFine").Value) Then
                F_DataUltima = rs.Fields("DataFine").Value
            Else
                ' The recordset must be closed before it is reopened with the fallback query,
                ' because ADO raises an error when Open is called on an open recordset.
                rs.Close()
                Ssql = "select "
                Ssql = Ssql & " *"
                Ssql = Ssql & " from "
                Ssql = Ssql & " donazioniricevute"
                Ssql = Ssql & " where idautonumber = " & NumeroSql(C_Donazione)
                rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                ' AndAlso keeps the field from being read when the fallback query finds no row.
                If Not rs.EOF AndAlso Not IsNt(rs.Fields("DataDonazione").Value) Then F_DataUltima = rs.Fields("DataDonazione").Value
            End If
        Else
            ' Same fallback as the null branch above, for the case where the MAX query returns no
            ' row at all.
            rs.Close()
            Ssql = "select "
            Ssql = Ssql & " *"
            Ssql = Ssql & " from "
            Ssql = Ssql & " donazioniricevute"
            Ssql = Ssql & " where idautonumber = " & NumeroSql(C_Donazione)
            rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not rs.EOF AndAlso Not IsNt(rs.Fields("DataDonazione").Value) Then F_DataUltima = rs.Fields("DataDonazione").Value
        End If
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Works like F_QuotaControparteDonazione, but for QuotaOng: the id is mapped through
    ''' F_Donazione, and the largest quota is returned, or 0.
    ''' </summary>
    Public Function F_QuotaOngDonazione(ByRef C_Donazione) As Decimal
        F_QuotaOngDonazione = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Donazione) Then Exit Function

        Dim Sql As String
        Sql = "select "
        Sql = Sql & " QuotaOng "
        Sql = Sql & " from "
        Sql = Sql & " donazionidettagli"
        Sql = Sql & " where iddonazione = " & F_Donazione(C_Donazione)
        Sql = Sql & " order by QuotaOng desc"
        rs.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNt(rs.Fields("QuotaOng").Value) Then F_QuotaOngDonazione = rs.Fields("QuotaOng").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Maps a received-donation id (donazioniricevute.idautonumber) to the idDonazione stored on
    ''' that row, or to 0 when no row matches.
    ''' </summary>
    Public Function F_Donazione(ByRef C_Donazione) As Decimal
        F_Donazione = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Donazione) Then Exit Function

        Ssql = "select "
        Ssql = Ssql & " * "
        Ssql = Ssql & " from "
        Ssql = Ssql & " donazioniricevute "
        Ssql = Ssql & " where donazioniricevute.idautonumber = " & NumeroSql(C_Donazione)
        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            F_Donazione = rs.Fields("idDonazione").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Returns the idautonumber of the first open donation linked to the project. With several open
    ''' donations, the database's row order decides which one is returned.
    ''' </summary>
    Public Function F_IdDonazioneFromProject(ByRef C_Progetto) As Decimal
        F_IdDonazioneFromProject = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Progetto) Then Exit Function

        Ssql = "select "
        Ssql = Ssql & " * "
        Ssql = Ssql & " from "
        Ssql = Ssql & " donazioniaperte "
        Ssql = Ssql & " where idprogetto = " & NumeroSql(C_Progetto)
        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then F_IdDonazioneFromProject = rs.Fields("IdAutonumber").Value
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Returns the Donazione amount of the received donation whose idautonumber matches the
    ''' argument.
    ''' </summary>
    Public Function F_ImportoDonazioneRic(ByRef C_Donazione) As Decimal
        F_ImportoDonazioneRic = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Donazione) Then Exit Function

        rs.Open("select * from donazioniricevute where idautonumber = " & NumeroSql(C_Donazione), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            F_ImportoDonazioneRic = rs.Fields("Donazione").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' The id is used directly as iddonazione, without F_Donazione, and the importo of the first
    ''' detail row is returned. Other detail rows of the same donation are ignored.
    ''' </summary>
    Public Function F_ImportoDonazione(ByRef C_Donazione) As Decimal
        F_ImportoDonazione = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Donazione) Then Exit Function

        rs.Open("select * from donazionidettagli where iddonazione = " & NumeroSql(C_Donazione), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            F_ImportoDonazione = rs.Fields("importo").Value
        End If
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' The argument is compared with donazioniaperte.idautonumber, so it takes an open-donation id,
    ''' such as the one F_IdDonazioneFromProject returns. The function reads that donation's
    ''' idconto.
    ''' </summary>
    Public Function F_ContoProventiSAD(ByRef C_Donazione) As Decimal
        F_ContoProventiSAD = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Donazione) Then Exit Function

        rs.Open("select * from donazioniaperte where idautonumber = " & NumeroSql(C_Donazione), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            F_ContoProventiSAD = rs.Fields("idconto").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Returns the IdAreaBil of the first areabilprogetti row for the project, or 0. F_Area takes
    ''' this value as its argument.
    ''' </summary>
    Public Function F_IdAreaBil(ByRef C_Progetto) As Double
        F_IdAreaBil = 0
        Dim rs As New ADODB.Recordset
        If IsNt(C_Progetto) Then Exit Function

        rs.Open("select * from areabilprogetti where idprogetto = " & NumeroSql(C_Progetto), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            F_IdAreaBil = rs.Fields("IdAreaBil").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' The argument is compared with idareabil, so it takes an area id such as F_IdAreaBil returns,
    ''' not a project id. It returns "Unknown" when nothing matches.
    ''' </summary>
    Public Function F_Area(ByRef C_Progetto) As String
        F_Area = "Unknown"
        Dim rs As New ADODB.Recordset
        If IsNt(C_Progetto) Then Exit Function

        Ssql = "SELECT "
        Ssql = Ssql & " * from "
        Ssql = Ssql & " AreeBilanci "
        Ssql = Ssql & " where idareabil = " & NumeroSql(C_Progetto)
        rs.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            F_Area = rs.Fields("descrizione").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
End Module
