' Shows a read-only grid of ledger classification rows joined to their sub-account details, and
' can copy that grid into an Excel sheet. On load, Ridimensiona builds the query, fills a
' DataTable through the shared connection cs, binds it with filterable column headers and sizes
' the columns. The query text is also kept in StringaExportDataGrid1, which the export button
' checks before it runs. The export pastes the whole grid through the clipboard, removes column A
' and saves the workbook under the form's name; closing the form calls Back_Form.
Imports System
Imports System.Management
Imports System.Data
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms


Friend Class VisualizzaClassPdC
	Inherits System.Windows.Forms.Form
        Dim Absolute_Position As Double
        Dim Passo_attuale As Double
        Dim Passi As Double
        Dim iii As Double
        Dim Command As New SqlCommand
        ''' <summary>
        ''' Set only after the load has built its command, and Command8_Click passes it to IsNt as
        ''' its guard before exporting.
        ''' </summary>
        Dim StringaExportDataGrid1 As String
        Dim sql As String
        Dim StatusStrip1 As New System.Windows.Forms.StatusStrip
        Dim FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
        Private WithEvents ShowAllLabel As System.Windows.Forms.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' Keeps the grid a fixed margin inside the form, e.g. a form 800 wide gives a grid 771 wide,
    ''' and stretches Label25 across the top edge.
    ''' </summary>
    Private Sub VisualizzaClassPdC_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        On Error Resume Next

        Me.DataGrid1.Width = Me.Width - 29
        Me.DataGrid1.Height = (Me.Height - Me.DataGrid1.Top) - 43

        Me.Label25.Width = Me.Width
        Me.Label25.SetBounds(0, 0, Me.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
    End Sub
	
	Private Sub VisualizzaClassPdC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        Ridimensiona()
	End Sub

    Private Sub Ridimensiona()
        On Error GoTo Gest_Err

        sql = "SELECT    "
        sql = sql & vbCrLf & "  GCE.IDMacro"
        sql = sql & vbCrLf & "  , GCE.IdGruppoC"
        sql = sql & vbCrLf & "  , GCE.IdCodice"
        sql = sql & vbCrLf & "  , GCE.Ledger AS Mastro"
        sql = sql & vbCrLf & "  , GCE.Master AS Conto"
        sql = sql & vbCrLf & "  , GCE.Conto AS Classe"
        sql = sql & vbCrLf & "  , Gruppicoge.BudgetItem"
        sql = sql & vbCrLf & "  , Gruppicoge.Dettagli AS SottoConto"
        sql = sql & vbCrLf & "  From GruppiCogeRiclCee AS GCE "
        ' The outer join keeps classification rows with no Gruppicoge match, with empty BudgetItem
        ' and SottoConto, and repeats a row once for each match.
        sql = sql & vbCrLf & "  LEFT OUTER Join Gruppicoge ON GCE.IdNum = Gruppicoge.IDBilCee"
        sql = sql & vbCrLf & "  Order By "
        sql = sql & vbCrLf & "  GCE.IDMacro, GCE.IdGruppoC, GCE.IdCodice, Gruppicoge.BudgetItem"

        Apri_Cs()

        Dim d As New System.Data.DataTable
        Dim bindingSource1 As BindingSource
        Command = cs.CreateCommand()
        Command.CommandText = sql

        StringaExportDataGrid1 = Command.CommandText

        'Riempio il DataTable con i dati del DB

        d.Clear()
        d.Load(Command.ExecuteReader())
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()

        bindingSource1 = New BindingSource(d, Nothing)

        ' The grid is made editable while it is bound and restyled, then locked again once sizing
        ' is done.
        Me.DataGrid1.ReadOnly = False
        Me.DataGrid1.DataSource = bindingSource1

        If Me.DataGrid1.DataSource Is Nothing = False Then
            For Each c As DataGridViewColumn In DataGrid1.Columns
                ' Wrapping each header cell gives every column its own filter drop-down over the
                ' bound data.
                c.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)

                c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)

            Next
        End If

        Me.DataGrid1.AutoResizeColumns()
        Me.DataGrid1.AutoResizeRows()

        ' The reader has already been consumed by d.Load, so the connection can be closed here.
        cs.Close()

        Me.DataGrid1.ReadOnly = True

        On Error Resume Next
        Exit Sub
' Shows the error, then Resume Next carries on with the statement after the failing one, so later
' steps such as closing the connection still run.
Gest_Err:
        MsgBox(Err.Description)
        Resume Next

    End Sub

    Private Sub Command8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command8.Click
        On Error GoTo Gest_Err

        If DataGrid1 Is Nothing Then
            MsgBox("Error - Datagrid is Nothing")
            Exit Sub
        End If

        If IsNt(StringaExportDataGrid1) = True Then Exit Sub

        Dim NomeFoglio As String


        GetExcel(NomeFolderTemp & "\" & "ExpForm" & ".xlsx")
        MyXl.Application.Visible = True

        FocusSheet("ExpForm")

        ' If the grid yields no clipboard content, the export stops here, after Excel has already
        ' been opened and shown.
        Me.DataGrid1.SelectAll()
        Dim contenuto As DataObject = Me.DataGrid1.GetClipboardContent()
        If contenuto Is Nothing Then Exit Sub
        System.Windows.Forms.Clipboard.SetDataObject(contenuto)

        xlSheet.Range("A1").Activate()

        xlSheet.Paste()

        xlSheet.Cells.Select()
        ' Sets every row to a fixed height first, then autofits columns and rows to the pasted
        ' values.
        xlSheet.Cells.RowHeight = 14.4
        xlSheet.Cells.EntireColumn.AutoFit()
        xlSheet.Cells.EntireRow.AutoFit()

        xlSheet.Columns("A:A").Select
        ' Removes column A and shifts the remaining columns left.
        MyXl.Selection.Delete(Shift:=Microsoft.Office.Interop.Excel.XlDirection.xlToLeft)


        NomeFoglio = Me.Name

        SalvaXls(NomeFoglio)

        Exit Sub

' After showing the message, execution continues with the next statement.
Gest_Err:
        MsgBox(Err.Description)
        Resume Next

    End Sub


    Private Sub VisualizzaClassPdC_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' Back_Form runs on every closure, including the one started by Command4.
        Back_Form()

    End Sub

    Private Sub Command4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

End Class
