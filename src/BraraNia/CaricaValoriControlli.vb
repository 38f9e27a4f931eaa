' Fills Windows Forms grids and combo boxes from SQL Server queries and looks up single values,
' using the shared cs and cn objects declared outside this module. Most CaricaCB routines follow
' one path: call Apri_Cs, run a fixed or assembled SELECT on cs, load a DataTable from the reader,
' bind it as the combo's DataSource with display and value members, close cs and blank the combo
' text. CaricaCBValuteLoco takes its SQL from StringaCaricaValute, and CaricaCBT replaces cs with
' a connection to another database before loading. The lookup functions build a SELECT from
' caller-supplied table, column and key names, open an ADODB recordset and return the first row's
' first field, or an empty string or 0 when nothing is found. Controls arrive As Object, so their
' members are resolved late, at run time.
Imports System.Data.SqlClient
Module CaricaValoriControlli

    ''' <summary>
    ''' Shows the wait cursor on any object exposing Cursor; CmdStop_Click restores the default, so
    ''' the two bracket a long operation.
    ''' </summary>
    Public Sub CmdPlay_Click(Dove As Object)
        Dove.Cursor = Cursors.WaitCursor
    End Sub
    Public Sub CmdStop_Click(Dove As Object)
        Dove.Cursor = Cursors.Default
    End Sub

    Public Function TrovaColonnaNome(Grid As Object, ByVal Chiave As String) As Integer
        Dim I As Integer
        On Error Resume Next

        ' If IsNt reports true for the row count, the function exits returning the Integer default
        ' 0.
        If IsNt(Grid.Rows.Count) Then Exit Function

        For I = 0 To Grid.ColumnCount - 1
            If Grid.Columns(I).ToString = "spunta" Then

                Exit For
            End If
        Next
        TrovaColonnaNome = I
    End Function
    ''' <summary>
    ''' Returns the opposite of the Boolean in column Colonna of the current row, converted to
    ''' Integer by VB rules: a checked cell (True) gives 0 and an unchecked one gives -1. The cell
    ''' itself is not written, so the caller must store the value.
    ''' </summary>
    Public Function ControllaCheckCell(Grid As Object, ByVal Colonna As Integer) As Integer
        Dim Spunta As Boolean

        On Error Resume Next

        If IsNt(Grid.Rows.Count) Then Exit Function

        ' A cell value that cannot convert to Boolean, such as DBNull, raises an error that Resume
        ' Next skips, leaving Spunta False and the result -1.
        Spunta = Grid.Rows(Grid.CurrentRow.Index).Cells(Colonna).Value
        If Not Spunta Then
            Spunta = True
        Else
            Spunta = False
        End If
        ControllaCheckCell = Spunta
    End Function
    ''' <summary>
    ''' Has no error handler, so a failing query raises to the caller before cs.Close runs.
    ''' </summary>
    Public Sub CaricaDGridView(ByVal Grid As DataGridView, ByVal S As String, ByVal Comm As SqlClient.SqlCommand)
        Dim Dt As DataTable
        Dim Bds As BindingSource
        Dim ColHeader As DataGridViewColumn
        Dt = New DataTable
        Apri_Cs()
        ' Comm is ByVal and is replaced at once by a fresh command from cs, so the caller's
        ' command object is neither used nor changed. ExecuteReader below needs cs open, which the
        ' code expects Apri_Cs to leave in place.
        Comm = cs.CreateCommand

        Comm.CommandText = S

        Dt.Clear()
        ' Load reads every row into the table, so cs can be closed afterwards while the grid keeps
        ' its data.
        Dt.Load(Comm.ExecuteReader())
        Comm.Dispose()

        Grid.InitializeLifetimeService()
        ' The BindingSource wraps the table with an empty DataMember, so the grid shows the
        ' table's rows directly.
        Bds = New BindingSource(Dt, Nothing)

        ' The grid is made editable while binding and column setup run, then locked again at the
        ' end.
        Grid.ReadOnly = False

        Grid.DataSource = Bds

        If Grid.DataSource IsNot Nothing Then
            For Each ColHeader In Grid.Columns
                ' Each column's existing header cell is wrapped in an auto-filter header cell, and
                ' cell text gets a 10.2-pixel font; the loop only runs once binding has created
                ' the columns.
                ColHeader.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(ColHeader.HeaderCell)
                ColHeader.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)

            Next

        End If
        cs.Close()
        Grid.ReadOnly = True
        Exit Sub


    End Sub
    ''' <summary>
    ''' Generic loader: S_Query must return columns named NomeDes (shown text) and NomeId (value).
    ''' Errors before the handler switch are skipped; once On Error GoTo Errore is active, a failing
    ''' load jumps to the end, leaving the combo's previous binding and not reaching cs.Close.
    ''' </summary>
    Public Sub CaricaCB(Combo As Object, ByVal S_Query As String, NomeDes As String, NomeId As String)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable

        SqlCmd = New System.Data.SqlClient.SqlCommand(S_Query, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        On Error GoTo Errore
        Dt.Clear()
        Dt.Load(SqlCmd.ExecuteReader())

        ' Binding a table selects its first row by default. Setting Text to "" afterwards clears
        ' the shown text so that no entry appears chosen until the user picks one.
        Combo.DataSource = Dt
        Combo.DisplayMember = NomeDes
        Combo.ValueMember = NomeId
        cs.Close()
        Combo.text = ""
        Exit Sub

Errore:

    End Sub
    ''' <summary>
    ''' Loads payment conditions sorted by description. The pattern below repeats in the other
    ''' CaricaCB routines: On Error Resume Next means a failed open or query leaves Dt empty and
    ''' binds an empty list instead of raising.
    ''' </summary>
    Public Sub CaricaCBPagamento(Combo As Object)

        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        stringa = "SELECT IDPagamento, Descrizione FROM  CondizioniPagamento " & _
                     " order by Descrizione"

        SqlCmd = New System.Data.SqlClient.SqlCommand(stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)
        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Descrizione"
        Combo.ValueMember = "IdPagamento"
        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' When Aperto is True, only projects whose chiuso is 0 or NULL are listed; otherwise every
    ''' project is loaded, sorted by titolobreve.
    ''' </summary>
    Public Sub CaricaCBProject(Combo As Object, ByVal Aperto As Boolean)

        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        stringa = "SELECT ID, titolobreve FROM  progetti  "

        If Aperto = True Then
            stringa = stringa & vbCrLf & " where (chiuso =0 or chiuso is null)"
        End If

        stringa = stringa & vbCrLf & " ORDER by titolobreve"
        SqlCmd = New System.Data.SqlClient.SqlCommand(stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)
        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "titolobreve"
        Combo.ValueMember = "ID"
        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Lists the accounts of one project. With C_Progetto = 25 and Hq = True, the WHERE clause
    ''' becomes "idprogetto = 25 OR idprogetto = 10000001". Any extra AND condition added here would
    ''' need parentheses around these two tests.
    ''' </summary>
    Public Sub CaricaCBBLines(Combo As Object, ByVal C_Progetto As Double, ByVal Hq As Boolean, ByVal Alfa As Boolean)

        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        stringa = "SELECT IDconto  "
        ' Alfa picks the shown text: Nomeconto alone, or ContoReport, a space and Nomeconto. In
        ' the second form a NULL ContoReport makes the whole name NULL under SQL Server's default
        ' NULL concatenation.
        If Alfa = True Then
            stringa = stringa & vbCrLf & ", Nomeconto"
        Else
            stringa = stringa & vbCrLf & ", ContoReport+' ' + Nomeconto as NomeConto"
        End If
        stringa = stringa & vbCrLf & " FROM Conti"

        ' C_Progetto is a Double turned into text by &, so a fractional value is written with the
        ' current culture's decimal separator.
        stringa = stringa & vbCrLf & " where idprogetto = " & C_Progetto
        If Hq = True Then
            stringa = stringa & vbCrLf & " OR idprogetto = 10000001"
        End If
        stringa = stringa & vbCrLf & " ORDER by NomeConto"
        SqlCmd = New System.Data.SqlClient.SqlCommand(stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)
        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "NomeConto"
        Combo.ValueMember = "IDConto"
        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Same Alfa switch as CaricaCBBLines over Gruppicoge: Dettagli alone, or BudgetItem, a space
    ''' and Dettagli, both aliased NomeConto so that one DisplayMember covers either case.
    ''' </summary>
    Public Sub CaricaCBGCoge(Combo As Object, ByVal Alfa As Boolean)

        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        stringa = "SELECT IDGruppo  "
        If Alfa = True Then
            stringa = stringa & vbCrLf & ", Dettagli as Nomeconto"
        Else
            stringa = stringa & vbCrLf & ", BudgetItem +' ' + Dettagli as NomeConto"
        End If
        stringa = stringa & vbCrLf & " FROM Gruppicoge"

        stringa = stringa & vbCrLf & " ORDER by NomeConto"
        SqlCmd = New System.Data.SqlClient.SqlCommand(stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)
        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "NomeConto"
        Combo.ValueMember = "IDGruppo"
        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Loads offices with the city as the shown text; the column name Città must match the database
    ''' exactly, accented letter included.
    ''' </summary>
    Public Sub CaricaCBSedi(Combo As Object)

        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        stringa = "SELECT IDSede, Città FROM  elencosedi  "

        stringa = stringa & vbCrLf & " ORDER by Città"
        SqlCmd = New System.Data.SqlClient.SqlCommand(stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)
        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Città"
        Combo.ValueMember = "IDSede"
        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Loads states sorted by DescStato, with IdStato as the value.
    ''' </summary>
    Sub CaricaCBStati(Combo As Object)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        Stringa = "SELECT  IdStato, DescStato FROM    stati ORDER BY DescStato  "

        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "DescStato"
        Combo.ValueMember = "IdStato"

        cs.Close()
        Combo.text = ""
    End Sub
    ''' <summary>
    ''' Loads every currency, with no office filter; CaricaCBValuteLoco gives the filtered list.
    ''' </summary>
    Public Sub CaricaCBValute(Combo As Object)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        Stringa = "SELECT ID, Descrizione FROM  Valute  "

        Stringa = Stringa & vbCrLf & " ORDER by Descrizione"
        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Descrizione"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""

    End Sub
    Public Sub CaricaCBValuteLoco(Combo As Object, ByVal C_sede As Double)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        ' The query and its id and descrizione columns come from StringaCaricaValute, so the
        ' member names below must stay in line with that SELECT list.
        Stringa = StringaCaricaValute(C_sede)

        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Descrizione"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' When Nome is NULL only Cognome is shown; otherwise the two are joined with a space, so Nome
    ''' 'A' and Cognome 'B' give 'A B'.
    ''' </summary>
    Public Sub CaricaCBDonatore(Combo As Object)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        Stringa = "Select idautonumber as ID, CASE WHEN NOT Nome IS NULL THEN Nome + ' ' + Cognome ELSE Cognome END AS Nome from donatori order by nome"

        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Lists every contact by NomeSocietà, with no filter on idtipoanagrafica.
    ''' </summary>
    Public Sub CaricaCBContatti(Combo As Object)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        Stringa = "Select idContatto as ID, NomeSocietà AS Nome from Contatti order by nome"

        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Appends Badge to the name; a NULL Badge yields a NULL Nome under SQL Server's default NULL
    ''' concatenation, so that row shows as blank.
    ''' </summary>
    Public Sub CaricaCBBadge(Combo As Object)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        Stringa = "Select idContatto as ID, NomeSocietà +' ' + Badge AS Nome from Contatti order by nome"

        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Only contacts whose idtipoanagrafica is 13.
    ''' </summary>
    Public Sub CaricaCBBeneficiari(Combo As Object)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        Stringa = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where idtipoanagrafica = 13 order by nome"

        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Only contacts whose idtipoanagrafica is 6.
    ''' </summary>
    Public Sub CaricaCBDonor(Combo As Object)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        Stringa = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where idtipoanagrafica = 6 order by nome"

        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Contacts whose idtipoanagrafica is 1 or 9.
    ''' </summary>
    Public Sub CaricaCBClienti(Combo As Object)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        Stringa = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where (idtipoanagrafica = 1 OR idtipoanagrafica = 9) order by nome"

        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Contacts whose idtipoanagrafica is 2, 3, 4, 5 or 10. This set includes every value used by
    ''' CaricaCBStaff (3, 4, 5) and by CaricaCBSoci (10), so those contacts appear in several lists.
    ''' </summary>
    Public Sub CaricaCBCreditori(Combo As Object)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        Stringa = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where (idtipoanagrafica = 2 OR idtipoanagrafica = 10 OR idtipoanagrafica = 3 OR idtipoanagrafica = 4 OR idtipoanagrafica = 5 )order by nome"

        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""

    End Sub
    Public Sub CaricaCBStaff(Combo As Object)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        Stringa = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where (idtipoanagrafica = 4 OR idtipoanagrafica = 5 OR idtipoanagrafica = 3) order by nome"

        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Only contacts whose idtipoanagrafica is 10.
    ''' </summary>
    Public Sub CaricaCBSoci(Combo As Object)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        Stringa = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where (idtipoanagrafica = 10) order by nome"

        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Reads the DonazoniAperte source, showing Beneficiari with IdAutonumber as the value.
    ''' </summary>
    Public Sub CaricaCBSADAperti(Combo As Object)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        Stringa = "Select IdAutonumber as ID, Beneficiari AS Nome from DonazoniAperte  order by nome"

        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Only contacts whose idtipoanagrafica is 18.
    ''' </summary>
    Public Sub CaricaCBSponsor(Combo As Object)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        Stringa = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where idtipoanagrafica = 18 order by nome"

        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Only contacts whose idtipoanagrafica is 7.
    ''' </summary>
    Public Sub CaricaCBLocalStaff(Combo As Object)
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter
        Dim Dt As DataTable
        On Error Resume Next
        Dim Stringa As String

        Apri_Cs()

        Dt = New DataTable
        Dt = New DataTable
        Stringa = "Select idContatto as ID, NomeSocietà AS Nome from Contatti where idtipoanagrafica = 7 order by nome"

        SqlCmd = New System.Data.SqlClient.SqlCommand(Stringa, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = "Nome"
        Combo.ValueMember = "ID"

        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' Like CaricaCB, but first points the shared cs at database NomeDbT on Nome_Server with
    ''' Windows authentication. On return, cs and StringaCs still refer to NomeDbT, closed, so later
    ''' code reusing them without rebuilding them will reach that database.
    ''' </summary>
    Public Sub CaricaCBT(Combo As Object, ByVal S_Query As String, NomeDes As String, NomeId As String, NomeDbT As String)
        Dim Cn1 As New ADODB.Connection
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlAda As System.Data.SqlClient.SqlDataAdapter

        Dim Dt As DataTable
        On Error Resume Next

        ' The old connection is closed before cs is replaced, so it is not left open.
        If Not cs Is Nothing Then cs.Close()
        StringaCs = "Server=" & Nome_Server & ";database=" & NomeDbT & ";Trusted_Connection = yes"


        cs = New SqlClient.SqlConnection(StringaCs)

        ' If Open fails, Resume Next carries on: the query fails as well, Dt stays empty and the
        ' combo is bound to an empty list.
        cs.Open()

        Dt = New DataTable
        Dt = New DataTable

        SqlCmd = New System.Data.SqlClient.SqlCommand(S_Query, cs)
        SqlAda = New System.Data.SqlClient.SqlDataAdapter(SqlCmd)

        Dt.Clear()

        Dt.Load(SqlCmd.ExecuteReader())

        Combo.DataSource = Dt
        Combo.DisplayMember = NomeDes
        Combo.ValueMember = NomeId
        cs.Close()
        Combo.text = ""

    End Sub
    ''' <summary>
    ''' The arguments are ByRef, so when IsNt reports true for Campo, 0 is written back into the
    ''' caller's variable before the lookup.
    ''' </summary>
    Public Function CaricaValore(ByRef Sorgente As String, ByRef NomeCampo As String, ByRef Codice As String, ByRef Campo As Object) As String
        Dim RecSet As ADODB.Recordset, Sql As String

        CaricaValore = ""
        If IsNt(Campo) Then Campo = 0

        Err.Clear()
        If IsNt(Campo) Then Exit Function
        If IsNt(Sorgente) Then Exit Function
        If IsNt(NomeCampo) Then Exit Function
        If IsNt(Codice) Then Exit Function

        RecSet = New ADODB.Recordset
        ' Names are pasted in unquoted: Sorgente "Valute", NomeCampo "Descrizione", Codice "ID"
        ' and Campo 5 give " select Descrizione from Valute Where ID = 5". A text key must
        ' therefore come with its own quotes inside Campo.
        Sql = " select " & NomeCampo & " from " & Sorgente & " Where " & Codice & " = " & Campo
        ' From here on, errors are skipped: a failing Open leaves the result "", and a NULL first
        ' field, which cannot convert to String, also leaves "".
        On Error Resume Next
        With RecSet
            .Open(Sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                ' Only the first row's first field is read; other matching rows are ignored.
                CaricaValore = .Fields(0).Value
            End If
            .Close()
        End With
        Exit Function
        Resume Next
    End Function
    ''' <summary>
    ''' Opens its own ADODB connection to database NomeDbT instead of using cn. The Open comes
    ''' before any error handler, so a connection failure raises to the caller.
    ''' </summary>
    Public Function CaricaValoreDBTemp(ByRef Sorgente As String, ByRef NomeCampo As String, ByRef Codice As String, ByRef Campo As Object, ByVal NomeDbT As String) As String
        Dim Cn1 As New ADODB.Connection
        Dim RecSet As ADODB.Recordset, Sql As String

        CaricaValoreDBTemp = ""
        Cn1.Open(ConnServer & "DATABase=" & NomeDbT)
        Err.Clear()
        If IsNt(Campo) Then Exit Function
        If IsNt(Sorgente) Then Exit Function
        If IsNt(NomeCampo) Then Exit Function
        If IsNt(Codice) Then Exit Function

        RecSet = New ADODB.Recordset
        Sql = " select " & NomeCampo & " from " & Sorgente & " Where " & Codice & " = " & Campo
        On Error GoTo Errore
        With RecSet
            .Open(Sql, Cn1, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                ' The IsNt test keeps a NULL field from being assigned, so a NULL value returns
                ' "".
                If Not IsNt(.Fields(0).Value) Then CaricaValoreDBTemp = .Fields(0).Value
            End If
            .Close()
        End With
        Cn1.Close()
        Exit Function
' Each failing statement shows its error text in a message box, then execution continues with the
' statement after it.
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Function
    ''' <summary>
    ''' Campo is a Double, so there is no null check and 0 is looked up like any other key. Errors
    ''' are swallowed silently, returning "" or whatever was read before the failure.
    ''' </summary>
    Public Function CaricaValoreZero(ByRef Sorgente As String, ByRef NomeCampo As String, ByRef Codice As String, ByRef Campo As Double) As String
        Dim RecSet As ADODB.Recordset, Sql As String

        CaricaValoreZero = ""

        Err.Clear()
        If IsNt(Sorgente) Then Exit Function
        If IsNt(NomeCampo) Then Exit Function
        If IsNt(Codice) Then Exit Function

        RecSet = New ADODB.Recordset
        Sql = " select " & NomeCampo & " from " & Sorgente & " Where " & Codice & " = " & Campo
        On Error GoTo Errore
        With RecSet
            .Open(Sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(.Fields(0).Value) Then CaricaValoreZero = .Fields(0).Value
            End If
            .Close()
        End With
        Exit Function
Errore:
        Resume Next
    End Function
    ''' <summary>
    ''' Matches with LIKE on the text returned by Controlla_Likestringa(Campo), wrapped in single
    ''' quotes. With no ORDER BY, when several rows match, the returned value comes from whichever
    ''' row the server yields first.
    ''' </summary>
    Public Function CaricaLikeValore(ByRef Sorgente As String, ByRef NomeCampo As String, ByRef Codice As String, ByRef Campo As String) As String
        Dim RecSet As ADODB.Recordset, Sql As String

        CaricaLikeValore = ""

        Err.Clear()
        If IsNt(Campo) Then Exit Function
        If IsNt(Sorgente) Then Exit Function
        If IsNt(NomeCampo) Then Exit Function
        If IsNt(Codice) Then Exit Function

        RecSet = New ADODB.Recordset
        Sql = " select " & NomeCampo & " from " & Sorgente & " Where " & Codice & " like '" & Controlla_Likestringa(Campo) & "'"
        On Error GoTo Errore
        With RecSet
            .Open(Sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(.Fields(0).Value) Then CaricaLikeValore = .Fields(0).Value
            End If
            .Close()
        End With
        Exit Function
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Function
    ''' <summary>
    ''' Returns MAX(NomeCampo) over the whole of Sorgente, or 0 when the table is empty, since MAX
    ''' is then NULL.
    ''' </summary>
    Public Function F_MaxN(ByRef Sorgente As String, ByRef NomeCampo As String) As Integer
        Dim RecSet As ADODB.Recordset, Sql As String

        F_MaxN = 0
        Err.Clear()
        If IsNt(Sorgente) Then Exit Function
        If IsNt(NomeCampo) Then Exit Function

        RecSet = New ADODB.Recordset
        Sql = " select max(" & NomeCampo & ") as Massimo from " & Sorgente
        On Error GoTo Errore
        With RecSet
            .Open(Sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                ' A maximum outside the Integer range raises an overflow on assignment; Resume
                ' Next then leaves the result at 0.
                If Not IsNt(.Fields(0).Value) Then F_MaxN = .Fields(0).Value
            End If
            .Close()
        End With
        Exit Function
Errore:
        Resume Next
    End Function
    ''' <summary>
    ''' Text maximum follows the column's collation, not numeric order: among "9" and "10", MAX
    ''' returns "9".
    ''' </summary>
    Public Function F_MaxAlfa(ByRef Sorgente As String, ByRef NomeCampo As String) As String
        Dim RecSet As ADODB.Recordset, Sql As String

        F_MaxAlfa = ""
        Err.Clear()
        If IsNt(Sorgente) Then Exit Function
        If IsNt(NomeCampo) Then Exit Function

        RecSet = New ADODB.Recordset
        Sql = " select max(" & NomeCampo & ") as Massimo from " & Sorgente
        On Error GoTo Errore
        With RecSet
            .Open(Sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(.Fields(0).Value) Then F_MaxAlfa = .Fields(0).Value
            End If
            .Close()
        End With
        Exit Function
Errore:
        Resume Next
    End Function
    ''' <summary>
    ''' Builds the currency query for CaricaCBValuteLoco. Any C_Sede of 1 or less, including the
    ''' default 0, lists every currency.
    ''' </summary>
    Public Function StringaCaricaValute(Optional ByRef C_Sede As Double = 0) As String
        Dim Stringa As String

        Stringa = "select valute.id, valute.descrizione from "
        ' With C_Sede = 3 the filter reads "valuteloco.idsede = 3 or valute.id = 1001". The LEFT
        ' JOIN keeps currency 1001 even when it has no valuteloco row.
        If C_Sede > 1 Then
            Stringa = Stringa & " valute left join valuteloco on valuteloco.id=valute.id"
            Stringa = Stringa & " where"
            Stringa = Stringa & " valuteloco.idsede = " & C_Sede
            Stringa = Stringa & " or valute.id = 1001"
            ' Currency 1001 passes the OR once for every valuteloco row joined to it, so GROUP BY
            ' is needed to collapse those duplicates into one entry per currency.
            Stringa = Stringa & " group by valute.id, valute.descrizione"
            Stringa = Stringa & " order by valute.descrizione"
        Else
            Stringa = Stringa & " valute "
            Stringa = Stringa & " order by valute.descrizione"
        End If
        StringaCaricaValute = Stringa
    End Function

End Module
