' Looks up single values in the database over the ADODB connection cn: contact, donor and
' beneficiary ids, account, group and project ids linked to them, and configuration values from
' the ...TabellaContiUtili tables and datiGenerali. Most functions open their own keyset
' recordset, read one field from the first row returned and close it. When the argument is
' rejected by IsNt or no row matches, they return a fixed default (0, "", "A", False or 10000001).
' F_IdTipo instead returns a WHERE fragment for queries on contatti. F_UsaPrevisionali and
' F_UsaCaEconomico insert their datiGenerali row when it is missing.
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports ADODB

Partial Module Funzioni_leggi_conto_fornitori


    ''' <summary>
    ''' Matches the text anywhere inside nomesocietà, so "Rossi" builds like '%Rossi%' and hits both
    ''' "Rossi Srl" and "Fratelli Rossi"; with several matches the idContatto of the first row the
    ''' recordset yields is returned, and 0 when nothing matches or IsNt rejects the argument.
    ''' </summary>
    Public Function F_IdContattoDaNome(ByRef Testo As Object) As Integer
        Dim R As ADODB.Recordset

        F_IdContattoDaNome = 0

        If IsNt(Testo) = True Then
            Exit Function
        End If

        R = New ADODB.Recordset

        sqll = "SELECT * from contatti "

        sqll = sqll & " where "
        ' The text passes through Controlla_Likestringa before it is placed between the %
        ' wildcards of the LIKE literal.
        sqll = sqll & " nomesocietà like  '%" & Controlla_Likestringa(Testo) & "%'"


        R.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            F_IdContattoDaNome = R("idContatto").Value
        End If

        R.Close()
        R = Nothing

    End Function

    ''' <summary>
    ''' Maps a contact id to the IdAutonumber of its donatori row, the reverse of F_Donatore; CLng
    ''' raises a conversion error if the argument passes IsNt but is not numeric.
    ''' </summary>
    Public Function F_DonatoreContatto(ByRef C_Contatto As Object) As Integer
        Dim R As ADODB.Recordset

        F_DonatoreContatto = 0

        If IsNt(C_Contatto) = True Then
            Exit Function
        End If

        R = New ADODB.Recordset


        R.Open("SELECT * from donatori where idcontatto  = " & CLng(C_Contatto), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            F_DonatoreContatto = R("IdAutonumber").Value
        End If

        R.Close()
        R = Nothing

    End Function

    ''' <summary>
    ''' Despite the parameter name, the argument is a donatori IdAutonumber and the result is that
    ''' donor's idContatto, 0 when absent.
    ''' </summary>
    Public Function F_Donatore(ByRef C_Contatto As Object) As Integer
        Dim R As ADODB.Recordset

        F_Donatore = 0

        If IsNt(C_Contatto) = True Then
            Exit Function
        End If

        R = New ADODB.Recordset


        R.Open("SELECT * from donatori where idautonumber  = " & CLng(C_Contatto), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            F_Donatore = R("idContatto").Value
        End If

        R.Close()
        R = Nothing
    End Function


    ''' <summary>
    ''' Goes from the contact through its IdTipoAnagrafica to the idconto stored on the
    ''' tipoanagrafica row, so every contact of one anagrafica type shares the same account.
    ''' </summary>
    Public Function F_IdContoContatti(ByRef C_Contatto As Object) As Integer
        Dim R As ADODB.Recordset

        F_IdContoContatti = 0

        If IsNt(C_Contatto) = True Then
            Exit Function
        End If

        R = New ADODB.Recordset

' From here any runtime error jumps to Errore at the end, so the function returns 0, or the
' idconto if it was already read, instead of raising.
On Error GoTo Errore

        R.Open("SELECT tipoanagrafica.idconto from contatti INNER JOIN tipoanagrafica ON contatti.IdTipoAnagrafica = tipoanagrafica.IdTipoAnagrafica  where contatti.idcontatto  = " & CLng(C_Contatto), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            F_IdContoContatti = R("idconto").Value
        End If

        R.Close()
        R = Nothing


Errore:

    End Function



    ''' <summary>
    ''' The argument is a donazioniaperte IdAutonumber; the result is its IdBeneficiario, 0 when the
    ''' row is missing.
    ''' </summary>
    Public Function F_Beneficiario(ByRef C_Contatto As Object) As Integer
        Dim R As ADODB.Recordset

        F_Beneficiario = 0

        If IsNt(C_Contatto) = True Then
            Exit Function
        End If

        R = New ADODB.Recordset


        R.Open("SELECT * from donazioniaperte where idautonumber  = " & CLng(C_Contatto), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            F_Beneficiario = R("IdBeneficiario").Value
        End If

        R.Close()
        R = Nothing
    End Function
    ''' <summary>
    ''' The argument is a donazioniricevute id; the join reaches the parent donazioniaperte row
    ''' through iddonazione to read idprogetto. The default here is 10000001, not 0, and it is
    ''' returned both for an IsNt argument and for an id with no row.
    ''' </summary>
    Public Function F_ProgettoDonazione(ByRef C_Donazione As Object) As Integer
        Dim R As ADODB.Recordset

        F_ProgettoDonazione = 10000001

        If IsNt(C_Donazione) = True Then
            Exit Function
        End If

        R = New ADODB.Recordset


        R.Open("SELECT * from donazioniaperte inner join donazioniricevute on donazioniaperte.idautonumber = donazioniricevute.iddonazione where donazioniricevute.idautonumber  = " & CLng(C_Donazione), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            F_ProgettoDonazione = R("idprogetto").Value
        End If

        R.Close()
        R = Nothing
    End Function
    Public Function F_ContoProventoDonazione(ByRef C_Donazione As Object) As Integer
        Dim R As ADODB.Recordset

        F_ContoProventoDonazione = 0

        If IsNt(C_Donazione) = True Then
            Exit Function
        End If

        R = New ADODB.Recordset


        ' Only donazioniricevute columns are selected, so idconto is the received donation's own
        ' account; the join still requires the parent donazioniaperte row to exist, otherwise 0 is
        ' returned.
        R.Open("SELECT donazioniricevute.* from donazioniaperte inner join donazioniricevute on donazioniaperte.idautonumber = donazioniricevute.iddonazione where donazioniricevute.idautonumber  = " & CLng(C_Donazione), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            F_ContoProventoDonazione = R("idconto").Value
        End If

        R.Close()
        R = Nothing
    End Function
    ''' <summary>
    ''' Builds a filter for queries on contatti covering every tipoanagrafica row whose idconto
    ''' matches. Rows with Idtipoanagrafica 3 and 5 give " where contatti.idtipoanagrafica = 3 or
    ''' contatti.idtipoanagrafica = 5". With no rows the result stays "", so the caller's query is
    ''' left unfiltered.
    ''' </summary>
    Public Function F_IdTipo(ByRef C_Conto As Object) As String
        Dim R As ADODB.Recordset

        F_IdTipo = ""

        If IsNt(C_Conto) = True Then
            Exit Function
        End If

        R = New ADODB.Recordset

        R.Open("SELECT * from tipoanagrafica where idconto  = " & CLng(C_Conto), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            ' Only the first row adds the "where" keyword; MoveNext skips it so the loop adds "or"
            ' terms for the remaining rows alone.
            F_IdTipo = " where contatti.idtipoanagrafica = " & R("Idtipoanagrafica").Value
            R.MoveNext()
        End If
        While R.EOF = False
            F_IdTipo = F_IdTipo & " or contatti.idtipoanagrafica = " & R("Idtipoanagrafica").Value
            R.MoveNext()
        End While

        R.Close()
        R = Nothing
    End Function
    ''' <summary>
    ''' Reads Idmastro from the conti row; the Integer parameter is not checked with IsNt, and a
    ''' missing account gives 0.
    ''' </summary>
    Public Function F_IdMastro(ByRef C_Conto As Integer) As Integer
        Dim R As ADODB.Recordset

        F_IdMastro = 0

        R = New ADODB.Recordset

        R.Open("SELECT * from conti where idconto  = " & C_Conto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            F_IdMastro = R("Idmastro").Value
        End If

        R.Close()
        R = Nothing
    End Function
    ''' <summary>
    ''' Same conti row as F_IdMastro but returns its IdMacro column.
    ''' </summary>
    Public Function F_IdMacro(ByRef C_Conto As Integer) As Integer
        Dim R As ADODB.Recordset

        F_IdMacro = 0

        R = New ADODB.Recordset

        R.Open("SELECT * from conti where idconto  = " & C_Conto, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            F_IdMacro = R("IdMacro").Value
        End If

        R.Close()
        R = Nothing
    End Function


    ''' <summary>
    ''' Reads a flag from the datiGenerali row with id 9. When the row is missing, one is added with
    ''' Contatore 0 and read back, so the first call returns False. The keyset cursor with
    ''' pessimistic locking is what lets AddNew and Update write through this recordset.
    ''' </summary>
    Public Function F_UsaPrevisionali() As Boolean
        Dim rs As New ADODB.Recordset
        F_UsaPrevisionali = False
        rs.Open("select * from datiGenerali where id = " & 9, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If rs.EOF = True Then
            rs.AddNew()
            rs("descrizione").Value = "Usa Previsionali"
            rs("Contatore").Value = 0
            rs.Update()
        Else

        End If

        ' CBool turns any nonzero Contatore into True and 0 into False.
        F_UsaPrevisionali = CBool(rs("Contatore").Value)
        rs.Close()


    End Function
    ''' <summary>
    ''' Returns True without querying the database.
    ''' </summary>
    Public Function F_Scadenziari() As Boolean

        Dim rs As New ADODB.Recordset

        Return True

    End Function

    ''' <summary>
    ''' Same pattern as F_UsaPrevisionali on the datiGenerali row with id 15, which is created with
    ''' Contatore 0 when absent.
    ''' </summary>
    Public Function F_UsaCaEconomico() As Boolean
        Dim rs As New ADODB.Recordset
        F_UsaCaEconomico = False

        rs.Open("select * from datiGenerali where id = " & 15, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If rs.EOF = True Then
            rs.AddNew()
            rs("descrizione").Value = "Usa C/Transitorio Economico"
            rs("Contatore").Value = 0
            rs.Update()
        Else

        End If

        F_UsaCaEconomico = CBool(rs("Contatore").Value)
        rs.Close()


    End Function
#Region "legge conto mov corrente "
    ''' <summary>
    ''' Looks up tipi_di_conto by idfinanziatore and BudgetItem. category &amp; "" turns Nothing
    ''' into an empty string, and doubling quotes keeps the text inside the literal, so "Staff's
    ''' cost" becomes 'Staff''s cost'. LIKE gets no added wildcards, so the match is exact unless
    ''' category itself contains them.
    ''' </summary>
    Public Function F_IdTipoConto(ByRef id As Object, ByRef category As Object) As Integer

        Dim R As ADODB.Recordset = New ADODB.Recordset
        F_IdTipoConto = 0
        sqll = "select * from tipi_di_conto where idfinanziatore = " & CLng(id) & " and BudgetItem like '" & Replace(category & "", "'", "''") & "'"

        R.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            F_IdTipoConto = R("IDTipoConto").Value
        End If

        R.Close()
        R = Nothing
    End Function
    ''' <summary>
    ''' Same quoting and exact LIKE match as F_IdTipoConto, but on ContiTitoli keyed by idprogetto,
    ''' returning IDTitolo or 0.
    ''' </summary>
    Public Function F_IdTitolo(ByRef id As Object, ByRef category As Object) As Integer

        Dim R As ADODB.Recordset = New ADODB.Recordset
        F_IdTitolo = 0
        sqll = "select * from ContiTitoli where idprogetto = " & CLng(id) & " and BudgetItem like '" & Replace(category & "", "'", "''") & "'"

        R.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            F_IdTitolo = R("IDTitolo").Value
        End If

        R.Close()
        R = Nothing
    End Function
    ''' <summary>
    ''' Returns the IdMacro column of the gruppicoge row for IdGruppo, or 0 when there is no such
    ''' group.
    ''' </summary>
    Public Function F_Mastro(ByRef IdGruppo As Integer) As Integer

        Dim R As ADODB.Recordset = New ADODB.Recordset
        F_Mastro = 0
        sqll = "select * from gruppicoge where idgruppo = " & IdGruppo


        R.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            F_Mastro = R("IdMacro").Value
        End If

        R.Close()
        R = Nothing
    End Function
    ''' <summary>
    ''' Reads the same gruppicoge row as F_Mastro but returns its IdGruppi text, falling back to "A"
    ''' when the row is missing or IsNt rejects the field.
    ''' </summary>
    Public Function F_IdGruppi(ByRef IdGruppo As Integer) As String

        Dim R As ADODB.Recordset = New ADODB.Recordset
        F_IdGruppi = "A"
        sqll = "select * from gruppicoge where idgruppo = " & IdGruppo

        R.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            If IsNt(R("IdGruppi").Value) = False Then F_IdGruppi = R("IdGruppi").Value
        End If

        R.Close()
        R = Nothing
    End Function
#End Region

    ''' <summary>
    ''' IdGruppo of the busteTabellacontiutili row with id 32, or 0 when that row is absent.
    ''' </summary>
    Private Function F_GruppoInpsLavAutonomi() As Integer
        Dim R As ADODB.Recordset

        F_GruppoInpsLavAutonomi = 0


        R = New ADODB.Recordset
        sqll = "select * from busteTabellacontiutili where id =32"
        R.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            F_GruppoInpsLavAutonomi = R("IdGruppo").Value
        End If

        R.Close()
        R = Nothing
    End Function


#Region "leggi conti iva"
    Public Function F_ContoIva(ByRef tipoiva As Object) As Double
        Dim R As ADODB.Recordset

        F_ContoIva = 0

        If IsNt(tipoiva) = True Then
            Exit Function
        End If

        ' Codes pick the row: A and AR read id 1, V, VR and VD read id 2, C and CR read id 4. Any
        ' other code adds no WHERE, so idconto comes from whichever row of the whole table is
        ' returned first.
        Ssql = "SELECT * FROM ivaTabellaContiUtili"
        If (tipoiva = "A" Or tipoiva = "AR") Then Ssql = Ssql & " where id = 1"
        If (tipoiva = "V" Or tipoiva = "VR" Or tipoiva = "VD") Then Ssql = Ssql & " where id = 2"
        If (tipoiva = "C" Or tipoiva = "CR") Then Ssql = Ssql & " where id = 4"


        R = New ADODB.Recordset

        R.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            If IsNt(R("idconto").Value) = False Then F_ContoIva = R("idconto").Value
        End If

        R.Close()
        R = Nothing

    End Function

#End Region


    ''' <summary>
    ''' True only when the contact row exists and its Idtipoanagrafica is exactly 7; a null type, a
    ''' missing row or an IsNt argument all give False.
    ''' </summary>
    Public Function F_LocalStaff(ByRef idContatto As Object) As Boolean

        Dim R As ADODB.Recordset

        F_LocalStaff = False

        If IsNt(idContatto) = True Then
            Exit Function
        End If

        sqll = "SELECT * From  contatti where idcontatto = " & CLng(idContatto)
        R = New ADODB.Recordset
        R.Open(sqll, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            R.MoveFirst()
            If IsNt(R("Idtipoanagrafica").Value) = False Then
                If R("Idtipoanagrafica").Value = 7 Then F_LocalStaff = True
            End If

        End If

        R.Close()

    End Function


    ''' <summary>
    ''' No IsNt check is made before CLng, so the argument must convert to a number; the result is
    ''' IdStato of the sede, or 0.
    ''' </summary>
    Public Function F_StatoSede(ByRef C_Sede As Object) As Integer
        Dim R As ADODB.Recordset

        F_StatoSede = 0

        R = New ADODB.Recordset
        R.Open("SELECT  *  From elencosedi where idsede =  " & CLng(C_Sede), cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If R.EOF = False Then
            R.MoveFirst()
            If IsNt(R("IdStato").Value) = False Then F_StatoSede = R("IdStato").Value
        End If

        R.Close()

    End Function
    ''' <summary>
    ''' Each of the following functions reads one fixed TabellaContiUtili row (31, 32, 33, 35, 34,
    ''' 21) and returns its idconto, or IdGruppo, as a Double. The result is 0 when the row is
    ''' missing or IsNt rejects the field.
    ''' </summary>
    Public Function F_ContoProventiDonazioni() As Double

        Dim R As ADODB.Recordset

        F_ContoProventiDonazioni = 0

        R = New ADODB.Recordset
        R.Open("SELECT  * From TabellaContiUtili where id = 31 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            R.MoveFirst()
            If IsNt(R("idconto").Value) = False Then F_ContoProventiDonazioni = R("idconto").Value
        End If

        R.Close()

    End Function
    Public Function F_ContoQuoteOngDonazioni() As Double

        Dim R As ADODB.Recordset

        F_ContoQuoteOngDonazioni = 0

        R = New ADODB.Recordset
        R.Open("SELECT  * From TabellaContiUtili where id = 32 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            R.MoveFirst()
            If IsNt(R("idconto").Value) = False Then F_ContoQuoteOngDonazioni = R("idconto").Value
        End If

        R.Close()

    End Function
    ''' <summary>
    ''' F_GruppoIrapE and F_ContoIrapE read the same row, id 33, and differ only in the column
    ''' returned: IdGruppo here, idconto there.
    ''' </summary>
    Public Function F_GruppoIrapE() As Double

        Dim R As ADODB.Recordset

        F_GruppoIrapE = 0

        R = New ADODB.Recordset
        R.Open("SELECT  * From TabellaContiUtili where id = 33 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            R.MoveFirst()
            If IsNt(R("IdGruppo").Value) = False Then F_GruppoIrapE = R("IdGruppo").Value
        End If

        R.Close()

    End Function
    Public Function F_ContoIrapE() As Double

        Dim R As ADODB.Recordset

        F_ContoIrapE = 0

        R = New ADODB.Recordset
        R.Open("SELECT  * From TabellaContiUtili where id = 33 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            R.MoveFirst()
            If IsNt(R("idconto").Value) = False Then F_ContoIrapE = R("idconto").Value
        End If

        R.Close()

    End Function
    Public Function F_ContoIrpefLoco() As Double

        Dim R As ADODB.Recordset

        F_ContoIrpefLoco = 0


        R = New ADODB.Recordset
        R.Open("SELECT  * From TabellaContiUtili where id = 35 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            R.MoveFirst()
            If IsNt(R("idconto").Value) = False Then F_ContoIrpefLoco = R("idconto").Value
        End If

        R.Close()

    End Function
    Public Function F_ContoIrapP() As Double

        Dim R As ADODB.Recordset

        F_ContoIrapP = 0

        R = New ADODB.Recordset
        R.Open("SELECT  * From TabellaContiUtili where id = 34 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            R.MoveFirst()
            If IsNt(R("idconto").Value) = False Then F_ContoIrapP = R("idconto").Value
        End If

        R.Close()

    End Function

    ''' <summary>
    ''' Account from TabellaContiUtili row 21, following the same missing-row and IsNt rules as the
    ''' functions above.
    ''' </summary>
    Public Function Id_ContoInteressiMutui() As Double
        Dim R As ADODB.Recordset
        Id_ContoInteressiMutui = 0


        R = New ADODB.Recordset
        R.Open("SELECT  * From TabellaContiUtili where id = 21 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        If R.EOF = False Then
            R.MoveFirst()
            If IsNt(R("idconto").Value) = False Then Id_ContoInteressiMutui = R("idconto").Value
        End If

        R.Close()

    End Function

End Module
