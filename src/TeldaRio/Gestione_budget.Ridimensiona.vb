' Loads one project's budget for one year into DataGrid1, and fills two combo boxes: one with
' existing accounts and one with groups that are not yet accounts. On load, CaricaDcBitem sets the
' quadro radio buttons from C_IdQuadro before CaricaNuoviConti reads them. Ridimensiona then
' recomputes the yearly totals in the conti table and binds the rows to the grid. Every query is
' built in the shared sql string and filtered by Id_Progetto and Id_Anno. The grid's column
' settings depend on the exact column order of the SELECT in Ridimensiona.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports ADODB
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing.Color

Imports TeldaRio.ModuliUniversali

Partial Friend Class Gestione_budget
    Inherits System.Windows.Forms.Form

#Region "Codice generato da Progettazione Windows Form "
    Public WithEvents SpesoO10 As System.Windows.Forms.TextBox
    Public WithEvents SpesoO11 As System.Windows.Forms.TextBox
    Public WithEvents SpesoO12 As System.Windows.Forms.TextBox
    Public WithEvents SpesoO7 As System.Windows.Forms.TextBox
    Public WithEvents SpesoVT As System.Windows.Forms.TextBox
    Public WithEvents SpesoV10 As System.Windows.Forms.TextBox
    Public WithEvents SpesoV1 As System.Windows.Forms.TextBox
    Public WithEvents SpesoV2 As System.Windows.Forms.TextBox
    Public WithEvents SpesoV3 As System.Windows.Forms.TextBox
    Public WithEvents SpesoV4 As System.Windows.Forms.TextBox
    Public WithEvents SpesoV5 As System.Windows.Forms.TextBox
    Public WithEvents SpesoV6 As System.Windows.Forms.TextBox
    Public WithEvents SpesoV7 As System.Windows.Forms.TextBox
    Public WithEvents SpesoV8 As System.Windows.Forms.TextBox
    Public WithEvents SpesoV9 As System.Windows.Forms.TextBox
    Public WithEvents SpesoV11 As System.Windows.Forms.TextBox
    Public WithEvents SpesoV12 As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Command8 As System.Windows.Forms.Button
    Public WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    ''' <summary>
    ''' Filled by CaricaDcBitem: it shows account code and name and carries IdConto as its value.
    ''' </summary>
    Public WithEvents DCBItem As System.Windows.Forms.ComboBox
    Public WithEvents Command3 As System.Windows.Forms.Button
    ''' <summary>
    ''' Filled by CaricaNuoviConti: it shows group details and carries IdGruppo as its value.
    ''' </summary>
    Public WithEvents DcBitem1 As System.Windows.Forms.ComboBox
#End Region


    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.Close()
    End Sub


    Private Sub Ridimensiona()
        ' With Resume Next, a failed statement is skipped and the rest still runs, so a failed
        ' UPDATE leaves the old totals and the grid loads anyway.
        On Error Resume Next
        'Rettifica firstBudget
        sql = "Update conti " _
            & " set firstBudget = budget1+budget2+budget3+budget4+budget5+budget6+budget7+budget8+budget9+budget10+budget11+budget12"
        ' Only rows of the current project and year are touched; both ids are placed in the SQL
        ' unquoted, so they must be numeric.
        sql = sql & " WHERE     (IdProgetto = " & Id_Progetto & ")  "
        sql = sql & " AND (ANNO = " & Id_Anno & ")  "
        ' firstBudget is rewritten before the SELECT reads it as Budget, so the grid shows the sum
        ' of the months, e.g. budget1=100, budget2=50, others 0 gives 150; in SQL a NULL month
        ' makes the sum NULL.
        cn.Execute(sql)
        'Rettifica SpesoEuro
        sql = "Update conti " _
            & " set SpesoEuro = Speso1+Speso2+Speso3+Speso4+Speso5+Speso6+Speso7+Speso8+Speso9+Speso10+Speso11+Speso12"
        sql = sql & " WHERE     (IdProgetto = " & Id_Progetto & ")  "
        sql = sql & " AND (ANNO = " & Id_Anno & ")  "
        cn.Execute(sql)


        ' The column order fixes the grid indices: 0 ANNO, 1 ContoReport, 2 NomeConto, 3 Budget, 4
        ' SpesoEuro, 5 UnMisura, 6 Quant, 7 Price, then Budget n at 6+2n and Speso n at 7+2n
        ' (month 1 at 8/9, month 12 at 30/31), and 32–35 the four ids, 36 columns in all.
        sql = "SELECT    "
        sql = sql & "  ANNO "
        sql = sql & " , ContoReport "
        sql = sql & " , NomeConto "
        sql = sql & " , FirstBudget As Budget"
        sql = sql & " , SpesoEuro "
        sql = sql & " , UnMisura "
        sql = sql & " , Quant "
        sql = sql & " , Price "
        sql = sql & " , Budget1 "
        sql = sql & " , Speso1 "
        sql = sql & " , Budget2 "
        sql = sql & " , Speso2 "
        sql = sql & " , Budget3 "
        sql = sql & " , Speso3 "
        sql = sql & " , Budget4 "
        sql = sql & " , Speso4 "
        sql = sql & " , Budget5 "
        sql = sql & " , Speso5 "
        sql = sql & " , Budget6 "
        sql = sql & " , Speso6 "
        sql = sql & " , Budget7 "
        sql = sql & " , Speso7 "
        sql = sql & " , Budget8 "
        sql = sql & " , Speso8 "
        sql = sql & " , Budget9 "
        sql = sql & " , Speso9 "
        sql = sql & " , Budget10 "
        sql = sql & " , Speso10 "
        sql = sql & " , Budget11 "
        sql = sql & " , Speso11 "
        sql = sql & " , Budget12 "
        sql = sql & " , Speso12 "
        sql = sql & " , IdConto, IDMacro, IdGruppi, IdNum "
        sql = sql & " FROM      "
        sql = sql & " Conti "
        sql = sql & " WHERE     (IdProgetto = " & Id_Progetto & ")  "
        sql = sql & " AND (ANNO = " & Id_Anno & ")  "
        sql = sql & " ORDER BY IDMacro, IdGruppi,Contoreport"

        Apri_Cs()
        elenco = New DataTable
        Command01 = cs.CreateCommand
        Command01.CommandText = sql
        'modulo CARICAMENTO DATAGRID DA DB SU GRIGLIA
        StringaExportDataGrid1 = Command01.CommandText
        elenco.Clear()
        ' All rows are read into elenco, which keeps the data after cs is closed below.
        elenco.Load(Command01.ExecuteReader)
        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()
        Dim GrigliaBS As BindingSource = New BindingSource(elenco, Nothing)

        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = GrigliaBS

        'modulo CARICAMENTO DATAGRID DA DB SU GRIGLIA
        If Not DataGrid1.DataSource Is Nothing Then
            For Each i As DataGridViewColumn In DataGrid1.Columns
                ' Each header cell is wrapped in an auto-filter header built from the original
                ' one.
                i.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(i.HeaderCell)
            Next
        End If
        DataGrid1.AutoResizeColumns()
        DataGrid1.RowTemplate.Height = 19
        cs.Close()


        ' ANNO is hidden because the WHERE clause gives every row the same year.
        DataGrid1.Columns(0).ReadOnly = False
        DataGrid1.Columns(0).Visible = False


        ' Code, name and SpesoEuro cannot be edited in the grid.
        DataGrid1.Columns(1).ReadOnly = True
        DataGrid1.Columns(2).ReadOnly = True
        DataGrid1.Columns(4).ReadOnly = True
        DataGrid1.Columns(1).Width = 65
        'blocca colonne soit pari che dispari dopo la 12a
        For i = 6 To (DataGrid1.Columns.Count - 5)
            DataGrid1.Columns(i).ReadOnly = False
            i = i & 1
            DataGrid1.Columns(i).ReadOnly = True
            i = i + 1
        Next


        ' Budget and SpesoEuro are locked because the UPDATEs above derive them from the monthly
        ' columns.
        For i = 3 To 4
            DataGrid1.Columns(i).Width = 65
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).ReadOnly = True
        Next
        ' UnMisura (column 5) gets a narrower width but the same numeric format.
        For i = 5 To 5
            DataGrid1.Columns(i).Width = 50
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
        ' Covers Quant, Price, all monthly pairs and IdConto at index 32, which is hidden further
        ' down.
        For i = 6 To (DataGrid1.Columns.Count - 4)
            DataGrid1.Columns(i).Width = 65
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
        ' Steps by two, because the loop also adds 1 inside. Each Budget n is made editable and
        ' the following Speso n read-only, e.g. i=8 gives Budget1 editable and Speso1 locked. The
        ' last pass, i=32, touches IdConto and IDMacro, which are hidden next.
        For i = 8 To (DataGrid1.Columns.Count - 4)
            DataGrid1.Columns(i).ReadOnly = False
            i = i + 1
            DataGrid1.Columns(i).ReadOnly = True
        Next
        'nasconde le ultime colonne
        For i = (DataGrid1.Columns.Count - 4) To (DataGrid1.Columns.Count - 1)
            DataGrid1.Columns(i).Visible = False
        Next
        ' Runs only after the grid is bound and its columns are configured.
        CalcolaTotali()
    End Sub

    Private Sub Gestione_budget_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' Resets the cursor before control goes back through Back_Form.
        Cursor.Current = Cursors.Default
        Call Back_Form()
    End Sub

    Private Sub Gestione_budget_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' The order matters: CaricaDcBitem sets the radio buttons that the next two calls' queries
        ' read.
        CaricaDcBitem()
        CaricaNuoviConti()
        Ridimensiona()
    End Sub

    Private Sub CaricaNuoviConti()

        sql = "Select "
        sql = sql & vbCrLf & "Gruppicoge.IdGruppo"
        sql = sql & vbCrLf & ", Gruppicoge.Dettagli"
        sql = sql & vbCrLf & " From Progetti "
        ' The joins lead from the project's balance area through BilRendConti and
        ' BilancioRiclETSConn to the groups in Gruppicoge.
        sql = sql & vbCrLf & " INNER Join BilRendConti ON Progetti.IdAreaBil = BilRendConti.IdAreaBil "
        sql = sql & vbCrLf & " INNER Join BilancioRiclETSConn ON BilRendConti.IdEcon = BilancioRiclETSConn.IdEcon "
        sql = sql & vbCrLf & " INNER Join Gruppicoge ON BilancioRiclETSConn.Id = Gruppicoge.IDBilETS"
        ' Keeps only groups that have no conti row yet for this project and year, so the combo
        ' offers only groups that can still be added.
        sql = sql & vbCrLf & " where not exists (Select idgruppo from conti where idgruppo = gruppicoge.idgruppo"
        sql = sql & vbCrLf & " and idprogetto = Progetti.id "
        sql = sql & vbCrLf & " and anno = " & Id_Anno
        sql = sql & vbCrLf & " )"
        sql = sql & vbCrLf & " and Progetti.id = " & Id_Progetto
        sql = sql & vbCrLf & " And Progetti.IdAreaBil = BilRendConti.idareabil"
        ' RadioButton2 selects idmacro 3; in every other state, including when no radio is
        ' checked, 5 is used.
        If RadioButton2.Checked Then
            sql = sql & vbCrLf & " and  (idmacro=3)"
        Else
            sql = sql & vbCrLf & " and  (idmacro=5)"
        End If
        ' Grouping collapses the duplicate rows that the joins can produce for the same group.
        sql = sql & vbCrLf & " Group By "
        sql = sql & vbCrLf & " Gruppicoge.IdGruppo"
        sql = sql & vbCrLf & ", Gruppicoge.Dettagli"
        ' The list shows Dettagli and carries IdGruppo as its value.
        CaricaCB(DcBitem1, sql, "Dettagli", "IdGruppo")
    End Sub

    Private Sub CaricaDcBitem()
        If Not IsNt(C_Conto) Then CaricaValore("Conti", "idMacro", "Idnum", C_Conto)
        ' Only the values 3 and 5 change the radios; any other C_IdQuadro leaves them as they are.
        If C_IdQuadro = 3 Then RadioButton2.Checked = True
        If C_IdQuadro = 5 Then RadioButton3.Checked = True


        ' CheckBox1 lists accounts as code then name; otherwise CheckBox2 lists them as name then
        ' code. Each list is sorted by its own label.
        If CheckBox1.Checked Then

            sql = "SELECT  "
            sql = sql & vbCrLf & " Idconto, "
            sql = sql & vbCrLf & " ContoReport + ' ' + NomeConto as NomeConto "
            sql = sql & vbCrLf & " From conti "
            sql = sql & vbCrLf & " where ("
            sql = sql & vbCrLf & " idprogetto =  "
            sql = sql & Id_Progetto
            sql = sql & vbCrLf & " )"
            sql = sql & "" & vbCrLf & " and  (anno = " & Id_Anno & ")"
            ' Accounts whose ContoReport ends in ".0" are left out of the list.
            sql = sql & "" & vbCrLf & " and not (contoreport like '%.0')"
            If RadioButton2.Checked Then
                sql = sql & vbCrLf & " and  (conti.idmacro=3)"
            Else
                sql = sql & vbCrLf & " and  (conti.idmacro=5)"
            End If
            sql = sql & vbCrLf & " ORDER BY ContoReport + ' ' + NomeConto"
            CaricaCB(DCBItem, sql, "NomeConto", "Idconto")
        Else
            ' If neither box is checked, DCBItem is not reloaded and keeps its earlier items.
            If CheckBox2.Checked Then
                sql = "SELECT  "
                sql = sql & vbCrLf & " Idconto, "
                sql = sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
                sql = sql & vbCrLf & " From conti "
                sql = sql & vbCrLf & " where ("
                sql = sql & vbCrLf & " idprogetto =  "
                sql = sql & Id_Progetto
                sql = sql & vbCrLf & " )"
                sql = sql & "" & vbCrLf & " and  (anno = " & Id_Anno & ")"
                sql = sql & "" & vbCrLf & " and not (contoreport like '%.0')"
                If RadioButton2.Checked Then
                    sql = sql & vbCrLf & " and  (conti.idmacro=3)"
                Else
                    sql = sql & vbCrLf & " and  (conti.idmacro=5)"
                End If
                sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"
                CaricaCB(DCBItem, sql, "NomeConto", "Idconto")
            End If
        End If

        ' The shown text for C_Conto uses the same label order as the list. When CheckBox1 is off,
        ' name-then-code is used even if CheckBox2 is also off.
        If CheckBox1.Checked Then
            DCBItem.Text = CaricaValore("Conti", "Contoreport+' ' + Nomeconto as Dettagli", "idConto", C_Conto)
        Else
            DCBItem.Text = CaricaValore("Conti", "Nomeconto +' ' + Contoreport as Dettagli", "idConto", C_Conto)
        End If
        On Error Resume Next
    End Sub
End Class
