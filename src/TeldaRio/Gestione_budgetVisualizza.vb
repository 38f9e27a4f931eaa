' Shows one project's budget accounts in a read-only, filterable grid, along with the project's
' report currency, its exchange rate and the total budget. On Load the form clears the remembered
' row position and copies Id_Progetto into C_Progetto. It then runs Ridimensiona to fill the grid
' through a SqlClient command on cs, CaricaCambio to resolve the currency and rate through ADODB
' recordsets on cn, and Calcola_totali to sum the budget. These steps share the sql string and
' C_Valuta. Closing through either button runs Back_Form. Most errors are skipped by On Error
' Resume Next, so a failed query leaves fields blank rather than stopping the form.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Friend Class Gestione_budgetVisualizza
    Inherits System.Windows.Forms.Form

    Public WithEvents Elenco As New System.Data.DataTable
    ''' <summary>
    ''' Row index that Ridimensiona scrolls to and selects after loading; Load resets it to 0, so
    ''' the first row is selected.
    ''' </summary>
    Dim Absolute_Position As Double
    Dim Passo_attuale, Passi, iii As Double
    Dim Command As New SqlClient.SqlCommand
    ''' <summary>
    ''' Keeps the SQL text of the last grid query.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    Dim sql As String

    Dim DateArray(13) As Date 'ricordare che si parte da 0
    Dim Colonne_Renamed As Integer
    Dim Id_conto As Integer
    Dim Durata As Decimal
    Dim DurataMassima As Decimal
    Dim LastPeriod As Integer
    Dim SommaColonne As Double
    Dim CalcoloPeriodo As Decimal

    ''' <summary>
    ''' Report currency id; 1001 is treated as Euro, whose rate is fixed at 1,0000 without any
    ''' lookup.
    ''' </summary>
    Dim C_Valuta As Integer
    Dim ImportoConVirgola As String
    ''' <summary>
    ''' Project id used by Calcola_totali; Load must set it first.
    ''' </summary>
    Dim C_Progetto As Double
    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Gestione_budgetVisualizza_Resize(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Resize
        'ridimensionare il datagrid
        On Error Resume Next

        ' Fixed margins keep the grid inside the form, e.g. a form 800 wide gives a grid 771 wide.
        DataGrid1.Width = Me.Width - 29
        Label25.Width = Me.Width

        ' Only X, Y and Width are applied, so the label keeps its height and stays pinned at the
        ' top-left across the full width.
        Label25.SetBounds(0, 0, Me.Width, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y Or System.Windows.Forms.BoundsSpecified.Width)
        DataGrid1.Height = Me.Height - DataGrid1.Top - 43
    End Sub
    ''' <summary>
    ''' Fills Combo4 with the currency description and RateOfExchange with a rate to four decimals.
    ''' It first tries the project's own TassoBudget. If that gives "1,0000" or nothing, it falls
    ''' back to the rate table for the first day of the project's start month.
    ''' </summary>
    Private Sub CaricaCambio()
        Dim Data1 As Date
        C_Valuta = CInt(ValutaIdeale.F_ValutaReport(Id_Progetto))
        On Error Resume Next
        C_rig = 0
        Reof = 0
        C_Valuta = CInt(ValutaIdeale.F_ValutaReport(Id_Progetto))

        ' With no report currency the form falls back to Euro (1001), which skips the rate queries
        ' below.
        If IsNt(C_Valuta) Then
            Combo4.Text = "Euro"
            C_Valuta = 1001
        Else
            Combo4.Text = CaricaValore("Valute", "descrizione", "id", C_Valuta)
        End If
        If C_Valuta = 1001 Then
            RateOfExchange.Text = "1,0000"
        Else
            sql = "Select "
            sql = sql & vbCrLf & " TassoBudget "
            sql = sql & vbCrLf & " from progettitermine"
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " id = " & Id_Progetto
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd1.EOF = False Then
                RateOfExchange.Text = FormatNumber((rrcd1.Fields("TassoBudget").Value), 4)
            End If
            rrcd1.Close()
            C_Valuta = CInt(ValutaIdeale.F_ValutaReport(Id_Progetto))

            'prende il valore dal titolo se esiste
            If (RateOfExchange.Text = "1,0000") Or IsNt(RateOfExchange.Text) Then
                sql = "select iddatestart from progetti where id = " & Id_Progetto
                rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                ' Moves the start date to the first of its month, e.g. 17 March becomes 1 March,
                ' to match the inizio key of the monthly rate tables.
                Data1 = DateSerial(Year(rrcd1.Fields("iddatestart").Value), Month(rrcd1.Fields("iddatestart").Value), 1)
                rrcd1.Close()
                sql = "Select "
                sql = sql & vbCrLf & " tasso "
                sql = sql & vbCrLf & " from "
                ' F_UsaUic chooses which rate table is read; both are queried with the same
                ' columns.
                If F_UsaUic() Then
                    sql = sql & vbCrLf & " CambiUIC  "
                Else
                    sql = sql & vbCrLf & " CambiInfoEuro  "
                End If
                sql = sql & vbCrLf & " where "
                ' Matches by the currency description shown in Combo4, lower-cased and with quotes
                ' doubled so the SQL literal stays valid.
                sql = sql & vbCrLf & " isoValuta like '" & Replace(LCase(Combo4.Text), "'", "''") & "'"
                sql = sql & vbCrLf & " and "
                sql = sql & vbCrLf & " inizio = " & StringaData(Data1)
                rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If rrcd1.EOF = False Then
                    RateOfExchange.Text = FormatNumber((rrcd1.Fields("Tasso").Value), 4)
                End If
                rrcd1.Close()
                C_Valuta = CInt(ValutaIdeale.F_ValutaReport(Id_Progetto))
            End If
        End If 'C_Valuta="1001" Then

    End Sub
    ''' <summary>
    ''' Order matters here: the grid is loaded first, then the currency and rate, then the total,
    ''' which relies on C_Progetto set just above.
    ''' </summary>
    Private Sub Gestione_budgetVisualizza_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        On Error Resume Next
        Absolute_Position = 0

        C_Valuta = CInt(ValutaIdeale.F_ValutaReport(Id_Progetto))

        C_Progetto = Id_Progetto
        revisione.Text = 0


        Ridimensiona()
        CaricaCambio()
        Calcola_totali()
    End Sub
    ''' <summary>
    ''' Loads every account of the project, ordered by ContoReport, into a new DataTable bound to
    ''' DataGrid1. LEFT JOINs keep accounts that lack a group, currency or site. Budget is computed
    ''' in SQL as FirstBudget + Revisions, so it is null when either part is null.
    ''' </summary>
    Private Sub Ridimensiona()
        ' Carica il nuovo datagrid con i conti
        Dim bind As BindingSource
        Dim Elenco As DataTable
        Dim column As DataGridViewColumn

        ' Until error handling is switched off below, each error shows its message and execution
        ' resumes at the next line.
        On Error GoTo L0


        C_Valuta = CInt(ValutaIdeale.F_ValutaReport(Id_Progetto))
        sql = "Select   "
        sql = sql & vbCrLf & " C.category"
        sql = sql & vbCrLf & " , C.Number"
        sql = sql & vbCrLf & " , C.ContoReport"
        sql = sql & vbCrLf & " , C.NomeConto"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"
        sql = sql & vbCrLf & " , GC.IdGruppi"
        sql = sql & vbCrLf & " , V.Descrizione"
        sql = sql & vbCrLf & " , ES.Città"
        sql = sql & vbCrLf & " , C.FirstBudget"
        sql = sql & vbCrLf & " , C.Revisions "
        sql = sql & vbCrLf & " , (C.FirstBudget + C.Revisions) AS Budget"
        sql = sql & vbCrLf & " FROM conti AS C "
        sql = sql & vbCrLf & " LEFT JOIN               progetti AS P ON C.IdProgetto = P.ID "
        sql = sql & vbCrLf & " LEFT JOIN               gruppicoge AS GC ON C.idGruppo = GC.IDGruppo "
        sql = sql & vbCrLf & " LEFT JOIN               valute AS V ON P.IdValutaReport = V.Id "
        sql = sql & vbCrLf & " LEFT JOIN               elencosedi AS ES ON P.IdSede = ES.IdSede"
        sql = sql & vbCrLf & " where C.idprogetto = " & Id_Progetto
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " C.ContoReport"

        Apri_Cs()

        Elenco = New DataTable
        Command = cs.CreateCommand
        Command.CommandText = sql
        StringaExportDataGrid1 = Command.CommandText


        Elenco.Clear()
        ' The reader's rows are copied into the table, so the connection can be closed before the
        ' grid is formatted.
        Elenco.Load(Command.ExecuteReader)
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        bind = New BindingSource(Elenco, Nothing)

        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = bind
        If DataGrid1.DataSource IsNot Nothing Then
            'Cycle through the DataGridView column objects and replace the 
            'HeaderCell with a new, custom DataGridViewAutoFilterColumnHeaderCell object.
            For Each column In DataGrid1.Columns
                ' Wrapping each header cell gives every column its own filter dropdown.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)

                column.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.GraphicsUnit.Pixel)

            Next column
        End If

        DataGrid1.RowTemplate.Height = 19
        cs.Close()

        DataGrid1.ReadOnly = True

        ' From here on errors are ignored, so a result with fewer columns or no rows does not stop
        ' the form.
        On Error Resume Next

        DataGrid1.Columns(0).Width = 50
        DataGrid1.Columns(1).Width = 50
        DataGrid1.Columns(2).Width = 90
        DataGrid1.Columns(3).Width = 250
        DataGrid1.Columns(4).Width = 120
        DataGrid1.Columns(5).Width = 250
        DataGrid1.Columns(6).Width = 60
        DataGrid1.Columns(7).Width = 40
        DataGrid1.Columns(8).Width = 80
        ' Columns 9 to 11 are FirstBudget, Revisions and Budget, shown right-aligned with
        ' thousands separators and two decimals.
        For i = 9 To 11
            DataGrid1.Columns(i).Width = 90
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next i
        DataGrid1.FirstDisplayedScrollingRowIndex = Absolute_Position
        ' Clears the default selection before selecting the remembered row; with no rows these
        ' lines fail and are skipped.
        DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
        DataGrid1.Rows(0).Selected = False
        DataGrid1.Rows(Absolute_Position).Selected = True

        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    Private Sub Command2_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command2.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Back_Form runs for both close buttons, since each calls Me.Close.
    ''' </summary>
    Private Sub Gestione_budgetVisualizza_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Back_Form()
    End Sub

    ''' <summary>
    ''' Puts the project's total budget into Totaleudget, formatted to two decimals. Accounts
    ''' 1000+200 and 500+0 give 1700. SUM skips rows whose sum is null, and a project with no
    ''' accounts returns null, which stays 0.
    ''' </summary>
    Private Sub Calcola_totali()
        Dim Rs As New ADODB.Recordset
        Dim valore As Double
        Dim rrcd As New ADODB.Recordset

        'Calcolo tot budget
        valore = 0
        On Error Resume Next

        With Rs
            sql = "Select sum(FirstBudget + Revisions) as spese from Conti where idprogetto = " & C_Progetto
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            valore = 0
            If .EOF = False Then
                If IsNt(.Fields("Spese").Value) = False Then
                    valore = .Fields("Spese").Value
                End If
            End If
            .Close()

        End With
        Totaleudget.Text = FormatNumber(valore, 2)

        On Error Resume Next
        Exit Sub
errore:
        MsgBox(Err.Description)
        On Error Resume Next

    End Sub

    Private Sub DataGrid1_KeyUp(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        ' F12 resets the row template height; the template applies only to rows created after the
        ' change.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
        Else

        End If
    End Sub

    Private Sub Command4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command4.Click
        Me.Close()
    End Sub


End Class
