' Shows in DataGrid2 a project's budget per report account, what remains of it and its booked
' movements. On load, Ridimensiona_riepilogo builds the SELECT text, CreaTmpRevision rebuilds the
' per-PC TmpRevision table from conti, and the query then runs on cs; the result is bound with
' auto-filter headers and number formats. Both methods depend on shared state set outside this
' form: Id_Progetto, N_revisione, NomePc and the connections cn and cs.
Imports System.Data.SqlClient

Friend Class GestioneBudgetVisualizzaSaldi
	Inherits System.Windows.Forms.Form
	
	Dim i As Double
    Dim Command As New SqlCommand
    ''' <summary>
    ''' Holds the text of the last query loaded into DataGrid2.
    ''' </summary>
    Private StringaExportDataGrid2 As String
	Private StatusStrip1 As New System.Windows.Forms.StatusStrip
	Private FilterStatusLabel As New ToolStripStatusLabel
	Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")
	
	
	Private Sub GestioneBudgetVisualizzaSaldi_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim Responso As Integer
		Responso = 0

        Ridimensiona_riepilogo()
		
	End Sub
	
    ''' <summary>
    ''' Builds the query, fills TmpRevision, loads the result into the grid and formats the columns.
    ''' On any error up to the formatting, it shows the message and carries on at the next
    ''' statement.
    ''' </summary>
    Public Sub Ridimensiona_riepilogo()
        Dim Valuta As Double
        ' The rate of the project's report currency to the euro, scaled by 1000000 as the other
        ' conversions scale it (1000000 for the euro).
        Valuta = Math.Round(TassoInforEuro(CStr(F_ValutaReport(Id_Progetto)), (Today)) * 1000000)
        sql = "Select "
        sql &= vbCrLf & " Contoreport,"

        ' N_revisione picks which stored budget is converted. Example: a rate of 1.1 gives Valuta
        ' 1100000, so a BudgetRevised1 of 1000 becomes 1000 * 1000000 / 1100000 = 909.09. Any
        ' value other than 1 to 5 falls to Case Else.
        Select Case N_revisione
            Case 1
                sql &= vbCrLf & " Cast(((BudgetRevised1 * 1000000) /" & Valuta
                sql &= vbCrLf & ") as decimal(18,2)) as Budget, "
            Case 2
                sql &= vbCrLf & " Cast(((BudgetRevised2 * 1000000) /" & Valuta
                sql &= vbCrLf & ") as decimal(18,2)) as Budget, "
            Case 3
                sql &= vbCrLf & " Cast(((BudgetRevised3 * 1000000) /" & Valuta
                sql &= vbCrLf & ") as decimal(18,2)) as Budget, "
            Case 4
                sql &= vbCrLf & " Cast(((BudgetRevised4 * 1000000) /" & Valuta
                sql &= vbCrLf & ")  as decimal(18,2))as Budget, "
            Case 5
                sql &= vbCrLf & " Cast (((BudgetRevised5 * 1000000) /" & Valuta
                sql &= vbCrLf & ")  as decimal(18,2))as Budget, "
            Case Else
                ' For report currency 1001, budgetapproved is taken as stored with no conversion.
                ' Otherwise the converted BudgetProposal is used.
                If F_ValutaReport(Id_Progetto) = 1001 Then
                    sql &= vbCrLf & " Cast((budgetapproved) as decimal(18,2)) as budget ,"
                Else
                    sql &= vbCrLf & " Cast (((BudgetProposal * 1000000) /" & Valuta
                    sql &= vbCrLf & ") as decimal(18,2)) as Budget, "
                End If
        End Select
        sql &= vbCrLf & " Cast (("
        ' For revisions 1 to 5, Differenza starts from the same converted amount as Budget.
        ' Otherwise it starts from budgetapproved unconverted, even when Budget came from
        ' BudgetProposal.
        Select Case N_revisione
            Case 1
                sql &= vbCrLf & " ((BudgetRevised1 * 1000000) /" & Valuta
            Case 2
                sql &= vbCrLf & " ((BudgetRevised2 * 1000000) /" & Valuta
            Case 3
                sql &= vbCrLf & " ((BudgetRevised3 * 1000000) /" & Valuta
            Case 4
                sql &= vbCrLf & "  ((BudgetRevised4 * 1000000) /" & Valuta
            Case 5
                sql &= vbCrLf & " ((BudgetRevised5 * 1000000) /" & Valuta
            Case Else
                sql &= vbCrLf & " (budgetapproved"
        End Select
        sql &= vbCrLf & " )"
        ' Differenza subtracts all twelve spent columns. Example: 909.09 budget with 100 spent in
        ' each of two columns gives 709.09.
        sql &= vbCrLf & "-(budget_1_1"
        sql &= vbCrLf & "+budget_2_1"
        sql &= vbCrLf & "+budget_1_2"
        sql &= vbCrLf & "+budget_2_2"
        sql &= vbCrLf & "+budget_1_3"
        sql &= vbCrLf & "+budget_2_3"
        sql &= vbCrLf & "+budget_1_4"
        sql &= vbCrLf & "+budget_2_4"
        sql &= vbCrLf & "+budget_1_5"
        sql &= vbCrLf & "+budget_2_5"
        sql &= vbCrLf & "+budget_1_6"
        sql &= vbCrLf & "+budget_2_6)"
        sql &= vbCrLf & ")  as decimal(18,2)) as Differenza"
        ' Spese is a correlated subquery over partitadoppia for the row's account and project.
        ' With no matching rows, SUM yields NULL, so the cell is empty.
        sql &= vbCrLf & ",  Cast( (Select sum (Eurodepositi-europrelievi) as exp1 from partitadoppia "
        sql &= vbCrLf & " where partitadoppia.idconto = TmpRevision" & NomePc & ".idconto "
        sql &= vbCrLf & " and idprogetto = " & Id_Progetto & ")  as decimal(18,2)) as Spese "
        sql &= vbCrLf & " from TmpRevision" & NomePc
        sql &= vbCrLf & " order by contoreport"

        On Error GoTo Errore

        ' TmpRevision must be rebuilt before the command runs, because the query reads it by name.
        CreaTmpRevision()
        Apri_Cs()

        Dim Tabella As New DataTable

        Command = cs.CreateCommand
        Command.CommandText = sql
        StringaExportDataGrid2 = Command.CommandText

        Tabella.Clear()
        Tabella.Load(Command.ExecuteReader)
        Command.Dispose()
        DataGrid2.InitializeLifetimeService()
        Dim bs = New BindingSource(Tabella, Nothing)

        DataGrid2.ReadOnly = False
        DataGrid2.DataSource = bs
        If DataGrid2.DataSource IsNot Nothing Then
            For Each col As DataGridViewColumn In DataGrid2.Columns
                ' Each header is wrapped in an auto-filter header cell built from the existing
                ' one, so the column can be filtered from its header.
                col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
                col.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.GraphicsUnit.Pixel)
            Next col
            DataGrid2.RowTemplate.Height = 19
        End If
        cs.Close()
        DataGrid2.ReadOnly = True
        ' Columns 0 to 3 are Contoreport, Budget, Differenza and Spese in query order. If a column
        ' is missing, the error is skipped.
        On Error Resume Next
        DataGrid2.Columns(0).Width = 100
        DataGrid2.Columns(1).Width = 100
        DataGrid2.Columns(2).Width = 100
        DataGrid2.Columns(3).Width = 100
        DataGrid2.Columns(1).DefaultCellStyle.Format = "#,##0.00"
        DataGrid2.Columns(2).DefaultCellStyle.Format = "#,##0.00"
        DataGrid2.Columns(3).DefaultCellStyle.Format = "#,##0.00"
        DataGrid2.Columns(1).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGrid2.Columns(2).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGrid2.Columns(3).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Exit Sub

Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub


    ' The per-PC table the query reads, made again from the project's budget (conti) at each load:
    ' approved and revised budgets are the first budget plus its revisions, the proposal the first
    ' budget, budget_1_1..6 and budget_2_1..6 the amounts spent in months 1-6 and 7-12, so that
    ' Differenza is what is left of the budget.
    Private Sub CreaTmpRevision()
        Dim Campi As String = "IdConto, ContoReport, BudgetApproved, BudgetProposal"
        Dim Valori As String = "IdConto, ContoReport, ISNULL(FirstBudget, 0) + ISNULL(Revisions, 0), ISNULL(FirstBudget, 0)"
        Dim Tabella As String = "CREATE TABLE TmpRevision" & NomePc & " (IdConto int NULL, ContoReport nvarchar(40) NULL, BudgetApproved numeric(19, 2) NULL, BudgetProposal numeric(19, 2) NULL"
        ' All five BudgetRevised columns get the same first-budget-plus-revisions value, so
        ' revisions 1 to 5 show the same Budget.
        For k As Integer = 1 To 5
            Campi &= ", BudgetRevised" & k
            Valori &= ", ISNULL(FirstBudget, 0) + ISNULL(Revisions, 0)"
            Tabella &= ", BudgetRevised" & k & " numeric(19, 2) NULL"
        Next
        ' For k = 3, budget_1_3 comes from Speso3 and budget_2_3 from Speso9. A NULL becomes 0 so
        ' the subtraction in the query does not turn NULL.
        For k As Integer = 1 To 6
            Campi &= ", budget_1_" & k & ", budget_2_" & k
            Valori &= ", ISNULL(Speso" & k & ", 0), ISNULL(Speso" & (k + 6) & ", 0)"
            Tabella &= ", budget_1_" & k & " numeric(19, 2) NULL, budget_2_" & k & " numeric(19, 2) NULL"
        Next
        ' The drop fails when the table does not yet exist, so its error is ignored. After On
        ' Error GoTo 0, any error in create or insert goes to the caller's handler.
        On Error Resume Next
        cn.Execute("DROP TABLE TmpRevision" & NomePc)
        On Error GoTo 0
        cn.Execute(Tabella & ")")
        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = cn
        Cmd.CommandText = "INSERT INTO TmpRevision" & NomePc & " (" & Campi & ") SELECT " & Valori & " FROM conti WHERE IdProgetto = ?"
        ' The project id is bound to the ? placeholder as a double input parameter.
        Cmd.Parameters.Append(Cmd.CreateParameter("IdProgetto", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, 8, Id_Progetto))
        Cmd.Execute()
    End Sub

    Private Sub GestioneBudgetVisualizzaSaldi_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub

    Private Sub DataGrid2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid2.KeyUp
        On Error Resume Next
        If DataGrid2 Is Nothing Then Exit Sub

        ' Changing RowTemplate affects only rows created after it. Keys other than F12 do nothing.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid2.RowTemplate.Height = 19
        Else

        End If

    End Sub
End Class
