' Shows the rows of BilRendicontoGestionaleConn in a grid and exports them to Excel. Loading the
' form runs Ridimensiona, which opens the shared connection cs through Apri_Cs, fills a DataTable,
' binds it through a BindingSource, adds filter headers and closes the connection. Command8 copies
' the whole grid through the clipboard into a worksheet and saves it under the form's name. Export
' is skipped when IsNt holds for the stored query text, which Ridimensiona fills in. Closing the
' form calls Back_Form.
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Data.SqlClient
Friend Class VisualizzaClRendGestional
    Inherits System.Windows.Forms.Form
    Dim Absolute_Position, Passo_attuale, Passi, iii As Double
    Dim Command As New SqlCommand
    Dim StringaExportDataGrid1 As String
    Dim sql As String

    Private Sub VisualizzaClRendGestional_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        On Error Resume Next
        ' Width and Height include the window border and title bar, so the offsets keep the grid
        ' inside the client area; an 800-pixel-wide form gives a 771-pixel grid.
        DataGrid1.Width = Me.Width - 29
        DataGrid1.Height = Me.Height - DataGrid1.Top - 43
        Label25.Width = Me.Width
        ' Only X, Y and Width are applied, so the label stays at the top-left, spans the form and
        ' keeps its height.
        Label25.SetBounds(0, 0, Me.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
    End Sub
    Private Sub VisualizzaClRendGestional_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Ridimensiona()
    End Sub

    Private Sub Ridimensiona()
        On Error GoTo L0

        ' The aliases relabel the five group-id columns as A to E, and the name columns get
        ' Italian headings that become the grid's column headers.
        sql = "SELECT  "
        sql += vbCrLf & " IdEcon"
        sql += vbCrLf & "       ,NomeConto"
        sql += vbCrLf & "       ,IdGruppi_1 As A"
        sql += vbCrLf & "       ,NomeConto_1 AS [Attività di interesse generale]"
        sql += vbCrLf & "       ,IdGruppi_2 AS B"
        sql += vbCrLf & "       ,NomeConto_2 AS [Attività diverse]"
        sql += vbCrLf & "       ,IdGruppi_3 AS C"
        sql += vbCrLf & "       ,NomeConto_3 AS [Raccolta Fondi]"
        sql += vbCrLf & "       ,IdGruppi_4 AS D"
        sql += vbCrLf & "       ,NomeConto_4 AS [Attività finanziarie e patrimoniali]"
        sql += vbCrLf & "       ,IdGruppi_5 AS E"
        sql += vbCrLf & "       ,NomeConto_5 AS [Supporto generale]"
        sql += vbCrLf & "   FROM BilRendicontoGestionaleConn"
        sql += vbCrLf & " ORDER BY "
        sql += vbCrLf & " IdEcon"

        Apri_Cs()

        Dim NewDt As New DataTable
        Dim B As BindingSource
        Command = cs.CreateCommand
        Command.CommandText = sql
        ' The text is stored before the query runs, so a later failure still leaves it set.
        StringaExportDataGrid1 = Command.CommandText

        ' Carica NewDt con i dati (solo cliente).

        NewDt.Clear()
        NewDt.Load(Command.ExecuteReader())

        ' Associa NewDt a un oggetto BindingSource.
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        B = New BindingSource(NewDt, Nothing)

        DataGrid1.ReadOnly = False
        ' Reimposta la proprietà DataSource su B.
        DataGrid1.DataSource = B
        If (DataGrid1.DataSource Is Nothing) = False Then
            Dim column As DataGridViewColumn
            ' Columns exist only after DataSource is bound, so the header cells are replaced here
            ' and not before.
            For Each column In DataGrid1.Columns
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.AutoResizeColumns()
        DataGrid1.AutoResizeRows()
        cs.Close()
        DataGrid1.ReadOnly = True
        On Error Resume Next
        Exit Sub
' Resume Next continues after the failing statement, so after a failed query the later steps,
' including cs.Close, still run.
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    Private Sub Command8_Click(sender As Object, e As EventArgs) Handles Command8.Click
        On Error GoTo L0

        If DataGrid1 Is Nothing Then
            MsgBox("Error - Datagrid is Nothing")
            Exit Sub
        End If

        If (IsNt(StringaExportDataGrid1)) Then
            Exit Sub
        End If

        Dim NomeCartella As String = NomeFolderTemp & "\ExpForm.xlsx"
        Dim NomeForm As String

        GetExcel(NomeCartella)
        MyXl.Application.Visible = True

        Dim NomeFoglio As String = "ExpForm"
        FocusSheet(NomeFoglio)

        ' In the grid's default copy mode the copied block carries the header text and, when row
        ' headers are shown, a leading row-header column.
        DataGrid1.SelectAll()
        Dim contenuto As DataObject = DataGrid1.GetClipboardContent()
        ' An empty selection ends the export after Excel is already open and visible.
        If contenuto Is Nothing Then Exit Sub
        ' This replaces whatever the user had on the system clipboard.
        Clipboard.SetDataObject(contenuto)
        xlSheet.Range("A1").Activate()
        xlSheet.Paste()
        xlSheet.Cells.[Select]()
        xlSheet.Cells.RowHeight = 14.4

        xlSheet.Cells.EntireColumn.AutoFit()
        xlSheet.Cells.EntireRow.AutoFit()

        xlSheet.Columns("A:A").Select()

        ' Removes column A and shifts the rest left, dropping the leading column that came from
        ' the clipboard copy.
        MyXl.Selection.Delete(Shift:=Excel.XlDirection.xlToLeft)


        NomeForm = Me.Name
        SalvaXls((NomeForm))

        Exit Sub
L0:
        ' The message is shown, and Resume Next carries on, so a failed Excel step does not stop
        ' the remaining ones.
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub VisualizzaClRendGestional_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Back_Form()
    End Sub

    Private Sub Command4_Click(sender As Object, e As EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")
End Class
