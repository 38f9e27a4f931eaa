' Fills Windows Forms controls from the database and looks up single values for them. Every combo
' loader except CaricaCBT calls Apri_Cs, reads its query through cs into a DataTable with a
' SqlClient command, binds the table as the combo's DataSource with a display and a value column,
' closes cs and blanks the combo text. CaricaDGridView does the same for a DataGridView through a
' BindingSource. The lookup functions build a select from table, column and key names, open an
' ADODB recordset on cn or on a connection they open themselves, and return the first field of the
' first row. cn is used as it stands and is never opened here. Error handling differs by routine:
' some skip errors with On Error Resume Next, some show them in a message box, and F_MaxN raises
' them again to its caller.
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports System.Math

Module CaricaValoriControlli

    ''' <summary>
    ''' Dove is late-bound, so any object with a Cursor property works; pair this with CmdStop_Click
    ''' around long work so the wait cursor is put back.
    ''' </summary>
    Public Sub CmdPlay_Click(ByVal Dove As Object)
        Dove.Cursor = Cursors.WaitCursor
    End Sub

    Public Sub CmdStop_Click(ByVal Dove As Object)
        Dove.Cursor = Cursors.Default
    End Sub


    Public Function TrovaColonnaNome(ByVal Grid As Object, ByVal Chiave As String) As Integer
        Dim I As Integer
        On Error Resume Next

        ' When IsNt returns True for the row count, the function leaves before the loop and
        ' returns the Integer default 0, which is also the index of a real first column.
        If IsNt(Grid.Rows.Count) = True Then Exit Function

        For I = 0 To Grid.ColumnCount - 1
            If Grid.Columns(I).Name = Chiave Then Exit For
        Next I

        TrovaColonnaNome = I

    End Function

    ''' <summary>
    ''' Reads the cell in column Colonna of the current row as a Boolean and returns it inverted as
    ''' an Integer. A checked cell gives True, CType gives -1 and Not -1 is 0. An unchecked cell
    ''' gives False, 0, and Not 0 is -1.
    ''' </summary>
    Public Function ControllaCheckCell(ByVal Grid As Object, ByVal Colonna As Integer) As Integer
        Dim Bo As Boolean

        On Error Resume Next

        ' Leaving here returns the Integer default 0, the same value a checked cell gives.
        If IsNt(Grid.Rows.Count) = True Then Exit Function


        If Grid.Rows(Grid.CurrentRow.Index).Cells(Colonna).Value Then
            Bo = True
        Else
            Bo = False
        End If

        ControllaCheckCell = Not CType(Bo, Integer)

    End Function

    ''' <summary>
    ''' Comm is a ByVal parameter and is replaced by a fresh command from cs, so whatever command
    ''' the caller passes is not used and the caller's variable is not changed.
    ''' </summary>
    Public Sub CaricaDGridView(ByVal Grid As DataGridView, ByVal S As String, ByVal Comm As SqlCommand)
        Dim rs As DataTable = New DataTable
        Dim bs As BindingSource
        Dim d As DataGridViewColumn


        Apri_Cs()

        ' The Finally closes cs even when the reader fails. That error still propagates, because
        ' this routine has no On Error, and the grid is then left unbound.
        Try
            Comm = cs.CreateCommand
            Comm.CommandText = S
            rs.Clear()
            rs.Load(Comm.ExecuteReader())
            Comm.Dispose()
        Finally
            cs.Close()
        End Try

        Grid.InitializeLifetimeService()
        ' The BindingSource wraps the loaded table; binding it with DataSource creates the grid's
        ' columns, which the loop below then restyles.
        bs = New BindingSource(rs, Nothing)

        ' The grid is opened for writing only while it is rebound and is set read-only again at
        ' the end, so users cannot edit the loaded rows.
        Grid.ReadOnly = False
        Grid.DataSource = bs

        If Grid.DataSource IsNot Nothing Then
            For Each d In Grid.Columns
                ' Each column's header cell is replaced by an auto-filter header cell built from
                ' the existing one, and the cell font is set to 10.2 pixels.
                d.HeaderCell = _
                    New DataGridViewAutoFilterColumnHeaderCell(d.HeaderCell)
                d.DefaultCellStyle.Font = _
                    New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next

        End If

        cs.Close()
        Grid.ReadOnly = True
    End Sub

    ''' <summary>
    ''' The query, display column and value column all come from the caller. S_Query must return
    ''' columns named NomeDes and NomeId, or the combo shows the object's default text.
    ''' </summary>
    Public Sub CaricaCB(ByVal Combo As Object, ByVal S_Query As String, ByVal NomeDes As String, ByVal NomeId As String)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable
        comm = New SqlClient.SqlCommand(S_Query, cs)

        ' Errors raised while creating the table and the command are skipped. From here on, an
        ' error shows its message and Resume Next continues with the next statement, so the
        ' remaining bindings and the cs.Close still run.
        On Error GoTo errore
        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = NomeDes
        Combo.ValueMember = NomeId
        cs.Close()
        ' Blanking the text after binding leaves the combo showing no text until the user picks an
        ' item.
        Combo.text = ""
        Exit Sub
errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Public Sub CaricaCBPagamento(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable

        Dim Qy As String
        Qy = "SELECT IDPagamento, Descrizione FROM  CondizioniPagamento  order by Descrizione"
        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Descrizione"
        Combo.ValueMember = "IdPagamento"
        cs.Close()
        Combo.text = ""
    End Sub

    ''' <summary>
    ''' When Aperto is True, rows are kept only if chiuso is 0 or NULL. With Aperto False the where
    ''' clause is left out, so every project is listed.
    ''' </summary>
    Public Sub CaricaCBProject(ByVal Combo As Object, ByVal Aperto As Boolean)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable

        Dim Qy As String
        Qy = "SELECT ID, titolobreve FROM  progetti  "

        If Aperto = True Then
            Qy = Qy & vbCrLf & " where (chiuso =0 or chiuso is null)"
        End If

        Qy = Qy & vbCrLf & " ORDER by titolobreve"


        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "titolobreve"
        Combo.ValueMember = "ID"
        cs.Close()
        Combo.text = ""
    End Sub

    ''' <summary>
    ''' C_Progetto is concatenated into the where clause. For example, C_Progetto 5 with Hq True
    ''' yields "where idprogetto = 5 OR idprogetto = 101", listing that project's accounts together
    ''' with those of project 101.
    ''' </summary>
    Public Sub CaricaCBBLines(ByVal Combo As Object, ByVal C_Progetto As Double, ByVal Hq As Boolean, ByVal Alfa As Boolean)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable

        Dim Qy As String
        Qy = "SELECT IDconto  "

        ' Both branches expose the display column under the name NomeConto, so the same
        ' DisplayMember and ORDER BY work for both. Alfa False prefixes the name with ContoReport
        ' and a space.
        If Alfa = True Then
            Qy = Qy & vbCrLf & ", Nomeconto"
        Else
            Qy = Qy & vbCrLf & ", ContoReport+' ' + Nomeconto as NomeConto"
        End If

        Qy = Qy & vbCrLf & " FROM Conti"


        Qy = Qy & vbCrLf & " where idprogetto = " & C_Progetto

        If Hq = True Then
            Qy = Qy & vbCrLf & " OR idprogetto = 101"
        End If

        Qy = Qy & vbCrLf & " ORDER by NomeConto"

        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "NomeConto"
        Combo.ValueMember = "IDConto"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBGCoge(ByVal Combo As Object, ByVal Alfa As Boolean)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable

        Dim Qy As String
        Qy = "SELECT IDGruppo  "

        ' As in CaricaCBBLines, the alias NomeConto keeps DisplayMember fixed. Alfa True shows
        ' Dettagli alone, and False shows it prefixed by BudgetItem and a space.
        If Alfa = True Then
            Qy = Qy & vbCrLf & ", Dettagli as Nomeconto"
        Else
            Qy = Qy & vbCrLf & ", BudgetItem +' ' + Dettagli as NomeConto"
        End If

        Qy = Qy & vbCrLf & " FROM Gruppicoge"


        Qy = Qy & vbCrLf & " ORDER by NomeConto"

        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "NomeConto"
        Combo.ValueMember = "IDGruppo"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBSedi(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable

        Dim Qy As String
        Qy = "SELECT IDSede, Città FROM  elencosedi  "

        Qy = Qy & vbCrLf & " ORDER by Città"

        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Città"
        Combo.ValueMember = "IDSede"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBStati(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable

        Dim Qy As String
        Qy = "SELECT     IdStato, DescStato FROM    stati ORDER BY DescStato  "


        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "DescStato"
        Combo.ValueMember = "IdStato"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBValute(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable

        Dim Qy As String
        Qy = "SELECT ID, Descrizione FROM  Valute  "

        Qy = Qy & vbCrLf & " ORDER by Descrizione"

        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Descrizione"
        Combo.ValueMember = "ID"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBDonatore(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable
        Dim Qy As String
        ' The CASE joins Nome and Cognome with a space when Nome is present, and otherwise shows
        ' Cognome alone. With SQL Server's default null handling, a NULL Cognome still gives a
        ' NULL display name.
        Qy = "Select IdNum as ID, CASE WHEN NOT Nome IS NULL THEN Nome + ' ' + Cognome ELSE Cognome END AS Nome from donatori order by nome"
        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBContatti(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable
        Dim Qy As String
        Qy = "Select idContatto as ID, NomeSocietà AS Nome from Contatti order by nome"
        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBBadge(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable
        Dim Qy As String
        ' With SQL Server's default null handling, a contact with a NULL Badge gets a NULL Nome,
        ' because the concatenation becomes NULL, and it shows as a blank item.
        Qy = "Select idContatto as ID, NomeSocietà +' ' + Badge AS Nome from Contatti order by nome"
        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBBeneficiari(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable
        Dim Qy As String
        ' This and the following single-type loaders differ only in the idtipoanagrafica code they
        ' filter on; the binding and the cleanup are the same.
        Qy = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where idtipoanagrafica = 13 order by nome"
        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBDonor(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable
        Dim Qy As String
        Qy = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where idtipoanagrafica = 6 order by nome"
        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBClienti(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable
        Dim Qy As String
        ' Selects contacts whose type is 1, 8, 6, 12 or 13. The condition lines are joined partly
        ' with vbCrLf and partly with spaces only, which still forms one valid OR list inside the
        ' parentheses.
        Qy = "Select idContatto as ID, NomeSocietà AS Nome from Contatti "
        Qy = Qy & " where (idtipoanagrafica = 1 "
        Qy = Qy & vbCrLf & "                      or idtipoanagrafica = 8   "
        Qy = Qy & vbCrLf & "                      or idtipoanagrafica = 6   "
        Qy = Qy & vbCrLf & "                      or idtipoanagrafica = 12   "
        Qy = Qy & "                               Or idtipoanagrafica =13"
        Qy = Qy & ") order by nome"
        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBCreditori(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable
        Dim Qy As String
        Qy = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where "
        ' Negates exactly the same five type codes as CaricaCBClienti, so the two lists split the
        ' contacts. Rows whose idtipoanagrafica is NULL make the NOT condition unknown and appear
        ' in neither list.
        Qy = Qy & vbCrLf & "  NOT ( idtipoanagrafica = 1 or idtipoanagrafica = 8   or idtipoanagrafica = 6 or idtipoanagrafica = 12 or idtipoanagrafica = 13 )  "
        Qy = Qy & " order by nome"
        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBStaff(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable
        Dim Qy As String
        Qy = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where (idtipoanagrafica = 4 Or idtipoanagrafica = 5 Or idtipoanagrafica = 3) order by nome"
        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBSoci(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable
        Dim Qy As String
        Qy = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where (idtipoanagrafica = 10) order by nome"
        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBSADAperti(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable
        Dim Qy As String
        ' Reads the DonazoniAperte source rather than Contatti, with IdNum as the value and
        ' Beneficiari as the displayed text.
        Qy = "Select IdNum as ID, Beneficiari AS Nome from DonazoniAperte  order by nome"
        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBSponsor(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable
        Dim Qy As String
        Qy = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where idtipoanagrafica = 18 order by nome"
        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"
        cs.Close()
        Combo.text = ""
    End Sub

    Public Sub CaricaCBLocalStaff(ByVal Combo As Object)
        Dim rs As DataTable
        Dim comm As SqlCommand
        On Error Resume Next


        Apri_Cs()

        rs = New DataTable
        Dim Qy As String
        Qy = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where idtipoanagrafica = 7 order by nome"
        comm = New SqlClient.SqlCommand(Qy, cs)

        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"
        cs.Close()
        Combo.text = ""
    End Sub

    ''' <summary>
    ''' Instead of calling Apri_Cs, this closes cs and rebuilds StringaCs and cs against database
    ''' NomeDbT on Nome_Server with Windows integrated security. After it returns, cs and StringaCs
    ''' keep the NomeDbT settings, closed.
    ''' </summary>
    Public Sub CaricaCBT(ByVal Combo As Object, ByVal S_Query As String, ByVal NomeDes As String, ByVal NomeId As String, ByVal NomeDbT As String)
        Dim rs As DataTable
        Dim comm As SqlCommand
        Dim Dbt As New ADODB.Connection
        On Error Resume Next

        If cs IsNot Nothing Then
            cs.Close()
        End If

        StringaCs = "Server=" & Nome_Server & ";database=" & NomeDbT & ";Trusted_Connection = yes"
        cs = New SqlClient.SqlConnection(StringaCs)
        ' Under On Error Resume Next a failed Open is skipped silently. The query that follows
        ' then fails too, and the combo is not rebound.
        cs.Open()


        rs = New DataTable
        comm = New SqlClient.SqlCommand(S_Query, cs)
        rs.Clear()
        rs.Load(comm.ExecuteReader())
        Combo.DataSource = rs
        Combo.DisplayMember = NomeDes
        Combo.ValueMember = NomeId
        cs.Close()
        Combo.text = ""
    End Sub

    ''' <summary>
    ''' Builds " select NomeCampo from Sorgente Where Codice = Campo" by concatenation. For example,
    ''' "Descrizione", "Valute", "ID" and 3 give " select Descrizione from Valute Where ID = 3".
    ''' Campo is inserted as is, so text values must already carry their own quotes.
    ''' </summary>
    Public Function CaricaValore(ByRef Sorgente As String, ByRef NomeCampo As String, ByRef Codice As String, ByRef Campo As Object) As String
        Dim Strs As ADODB.Recordset
        Dim SSql As String
        CaricaValore = ""

        ' Campo is ByRef, so when IsNt returns True for it the caller's own variable is set to 0
        ' and the query then looks up key 0.
        If IsNt(Campo) = True Then Campo = 0

        Err.Clear()
        If IsNt(Campo) = True Then Exit Function
        If IsNt(Sorgente) = True Then Exit Function
        If IsNt(NomeCampo) = True Then Exit Function
        If IsNt(Codice) = True Then Exit Function

        Strs = New ADODB.Recordset


        SSql = " select " & NomeCampo & " from " & Sorgente & " Where " & Codice & " = " & Campo

        With Strs
            On Error GoTo errore
            ' Only the first field of the first row is read, so a key that matches several rows
            ' returns whichever row the database delivers first. A NULL field leaves the result
            ' "".
            .Open(SSql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If .EOF = False Then
                If IsNt(.Fields(0).Value) = False Then
                    CaricaValore = .Fields(0).Value
                End If
            End If

            .Close()
        End With
        Strs = Nothing

        Exit Function

' After the message, Resume Next continues with the statement after the one that failed, so the
' function goes on and returns "" unless a value was already read.
errore:
        MsgBox(Err.Description)
        Resume Next

    End Function

    ''' <summary>
    ''' As CaricaValore, the text to show in a combo: the NomeCampo of the Sorgente row whose
    ''' Codice is Campo; Filtro, when not empty, is one more condition on that row. "" when Campo
    ''' is empty or no row matches.
    ''' </summary>
    Public Function UtilioComboCodice(ByVal Sorgente As String, ByVal NomeCampo As String, ByVal Codice As String, ByVal Filtro As String, ByVal Campo As Object) As String
        Dim Strs As New ADODB.Recordset
        Dim Cmd As New ADODB.Command
        UtilioComboCodice = ""
        If IsNt(Campo) = True Then Exit Function

        Cmd.ActiveConnection = cn
        ' Unlike CaricaValore, the key is passed as a ? parameter of type adDouble, while the
        ' table, column and filter names are still concatenated. A Filtro of "attivo = 1" appends
        ' " and (attivo = 1)".
        Cmd.CommandText = " select " & NomeCampo & " from " & Sorgente & " Where " & Codice & " = ?"
        If IsNt(Filtro) = False Then Cmd.CommandText = Cmd.CommandText & " and (" & Filtro & ")"
        ' CDbl runs before On Error GoTo is set, so a Campo that cannot convert to a number raises
        ' its error to the caller instead of showing a message.
        Cmd.Parameters.Append(Cmd.CreateParameter("Codice", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , CDbl(Campo)))

        On Error GoTo errore
        Strs.Open(Cmd, , ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If Strs.EOF = False Then
            If IsNt(Strs.Fields(0).Value) = False Then UtilioComboCodice = Strs.Fields(0).Value
        End If
        Strs.Close()
        Exit Function

' Without Resume, the function ends after the message and returns "".
errore:
        MsgBox(Err.Description)
    End Function

    ''' <summary>
    ''' Works like CaricaValore but on its own ADODB connection to database NomeDbT, built from
    ''' ConnServer. The connection is opened and closed within this call, and a NULL Campo returns
    ''' "" instead of becoming 0.
    ''' </summary>
    Public Function CaricaValoreDBTemp(ByRef Sorgente As String, ByRef NomeCampo As String, ByRef Codice As String, ByRef Campo As Object, ByVal NomeDbT As String) As String
        Dim Strs As ADODB.Recordset
        Dim SSql As String
        Dim CnDbT As New ADODB.Connection

        CaricaValoreDBTemp = ""

        Err.Clear()
        If IsNt(Campo) = True Then Exit Function
        If IsNt(Sorgente) = True Then Exit Function
        If IsNt(NomeCampo) = True Then Exit Function
        If IsNt(Codice) = True Then Exit Function

        ' Open runs before On Error GoTo is set, so a connection failure propagates to the caller.
        CnDbT.Open(ConnServer & "DATABase=" & NomeDbT)

        Strs = New ADODB.Recordset

        SSql = " select " & NomeCampo & " from " & Sorgente & " Where " & Codice & " = " & Campo

        With Strs
            On Error GoTo errore
            .Open(SSql, CnDbT, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If .EOF = False Then
                If IsNt(.Fields(0).Value) = False Then
                    CaricaValoreDBTemp = .Fields(0).Value
                End If
            End If

            .Close()
        End With
        Strs = Nothing
        CnDbT.Close()
        Exit Function

errore:
        MsgBox(Err.Description)
        Resume Next

    End Function

    ''' <summary>
    ''' Campo is a Double with no emptiness check, so 0 is looked up as an ordinary key, as in "
    ''' Where ID = 0".
    ''' </summary>
    Public Function CaricaValoreZero(ByRef Sorgente As String, ByRef NomeCampo As String, ByRef Codice As String, ByRef Campo As Double) As String
        Dim Strs As ADODB.Recordset
        Dim SSql As String
        CaricaValoreZero = ""

        Err.Clear()
        If IsNt(Sorgente) = True Then Exit Function
        If IsNt(NomeCampo) = True Then Exit Function
        If IsNt(Codice) = True Then Exit Function

        Strs = New ADODB.Recordset


        SSql = " select " & NomeCampo & " from " & Sorgente & " Where " & Codice & " = " & Campo

        With Strs
            On Error GoTo errore
            .Open(SSql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If .EOF = False Then
                If IsNt(.Fields(0).Value) = False Then
                    CaricaValoreZero = .Fields(0).Value
                End If
            End If

            .Close()
        End With
        Strs = Nothing

        Exit Function

errore:
        MsgBox(Err.Description)
        Resume Next

    End Function

    Public Function CaricaLikeValore(ByRef Sorgente As String, ByRef NomeCampo As String, ByRef Codice As String, ByRef Campo As String) As String
        Dim Strs As ADODB.Recordset
        Dim SSql As String
        CaricaLikeValore = ""

        Err.Clear()
        If IsNt(Campo) = True Then Exit Function
        If IsNt(Sorgente) = True Then Exit Function
        If IsNt(NomeCampo) = True Then Exit Function
        If IsNt(Codice) = True Then Exit Function

        Strs = New ADODB.Recordset


        ' Campo is passed through Controlla_Likestringa and used as a LIKE pattern inside single
        ' quotes. Without an ORDER BY, the value returned when several rows match depends on the
        ' order the database returns them in.
        SSql = " select " & NomeCampo & " from " & Sorgente & " Where " & Codice & " Like '" & Controlla_Likestringa(Campo) & "'"

        With Strs
            On Error GoTo errore
            .Open(SSql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If .EOF = False Then
                If IsNt(.Fields(0).Value) = False Then
                    CaricaLikeValore = .Fields(0).Value
                End If
            End If

            .Close()
        End With
        Strs = Nothing

        Exit Function

errore:
        MsgBox(Err.Description)
        Resume Next

    End Function

    ''' <summary>
    ''' Returns max(NomeCampo) over the whole table, or 0 when the table is empty, since MAX is then
    ''' NULL. The value is converted to Integer, so a decimal maximum is rounded.
    ''' </summary>
    Public Function F_MaxN(ByRef Sorgente As String, ByRef NomeCampo As String) As Integer
        Dim Strs As ADODB.Recordset
        Dim SSql As String
        F_MaxN = 0

        Err.Clear()
        If IsNt(Sorgente) = True Then Exit Function
        If IsNt(NomeCampo) = True Then Exit Function

        Strs = New ADODB.Recordset


        SSql = " select max(" & NomeCampo & ") as Massimo from " & Sorgente

        With Strs
            On Error GoTo errore
            .Open(SSql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If .EOF = False Then
                If IsNt(.Fields(0).Value) = False Then
                    F_MaxN = .Fields(0).Value
                End If
            End If

            .Close()
        End With
        Strs = Nothing

        Exit Function

errore:
        ' Unlike the other lookups, errors are raised again with their own number, source and
        ' description, so the caller must handle them.
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume Next

    End Function

    ''' <summary>
    ''' The maximum is taken by the column's sort order. For text columns "9" sorts above "10", so
    ''' the result is the greatest string, not the greatest number.
    ''' </summary>
    Public Function F_MaxAlfa(ByRef Sorgente As String, ByRef NomeCampo As String) As String
        Dim Strs As ADODB.Recordset
        Dim SSql As String
        F_MaxAlfa = ""

        Err.Clear()
        If IsNt(Sorgente) = True Then Exit Function
        If IsNt(NomeCampo) = True Then Exit Function

        Strs = New ADODB.Recordset

        SSql = " select max(" & NomeCampo & ") as Massimo from " & Sorgente

        With Strs
            On Error GoTo errore
            .Open(SSql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If .EOF = False Then
                If IsNt(.Fields(0).Value) = False Then
                    F_MaxAlfa = .Fields(0).Value
                End If
            End If

            .Close()
        End With
        Strs = Nothing

        Exit Function

' Any error is skipped without a message, and the function returns "" or the value read before the
' failure.
errore:
        Resume Next

    End Function

    ''' <summary>
    ''' Only returns the query text for currency id and description, ordered by description; nothing
    ''' is run here. It suits CaricaCB or CaricaCBT with display column "descrizione" and value
    ''' column "id".
    ''' </summary>
    Public Function StrCaricaValute() As String
        StrCaricaValute = "select valute.id, valute.descrizione from "
        StrCaricaValute = StrCaricaValute & " valute "
        StrCaricaValute = StrCaricaValute & " order by valute.descrizione"

    End Function

End Module
