''' <summary>
''' Shows a read-only grid that joins GruppiCogeRiclCee with BilancioQuadriETS on IDMacro =
''' IdQuadro, and lets the user export it to Excel. On load, Ridimensiona runs the query and binds
''' the result to DataGrid1. It also stores the query text in StringaExportDataGrid1, which the
''' export button checks through IsNt before it copies anything. The export goes through the
''' clipboard: the whole grid is selected, copied, pasted into a sheet, tidied and saved. Closing
''' the form calls Back_Form.
''' </summary>
Friend Class VisualizzaClassEts
    Dim Absolute_Position As Double
    Dim Passo_attuale As Double
    Dim Passi As Double
    Dim iii As Double
    Dim Command As New System.Data.SqlClient.SqlCommand
    Dim StringaExportDataGrid1 As String
    Dim sql As String
    Private StatusStrip1 As StatusStrip = New StatusStrip
    Dim FilterStatusLabel As ToolStripStatusLabel = New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As ToolStripStatusLabel = New ToolStripStatusLabel("Show &All")
    Private Sub VisualizzaClassEts_Resize(eventSender As System.Object, eventArgs As System.EventArgs) Handles Me.Resize
        On Error Resume Next

        ' Fixed margins of 29 and 43 pixels keep the grid inside the client area as the form
        ' resizes.
        DataGrid1.Width = Width - 29
        DataGrid1.Height = Height - DataGrid1.Top - 43
        Label25.Width = Width
        Label25.SetBounds(0, 0, Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
    End Sub

    Private Sub VisualizzaClassEts_Load(eventSender As System.Object, eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Ridimensiona()

    End Sub



    Private Sub Ridimensiona()


        On Error GoTo ErrH

        Dim Appoggio As DataTable = New DataTable
        Dim bs As BindingSource




        ' Rows are ordered by every shown column except Conto, so rows within one code keep the
        ' database's order.
        sql = "SELECT    "
        sql += vbCrLf & "  GruppiCogeRiclCee.IDMacro"
        sql += vbCrLf & "  , ETS.Quadro As Cee"
        sql += vbCrLf & "  , ETS.Modello"
        sql += vbCrLf & "  , ETS.DescrModello"
        sql += vbCrLf & "  , GruppiCogeRiclCee.IdGruppoC"
        sql += vbCrLf & "  , GruppiCogeRiclCee.IdCodice"
        sql += vbCrLf & "  , GruppiCogeRiclCee.Conto"
        sql += vbCrLf & "  From GruppiCogeRiclCee "
        sql += vbCrLf & "  INNER Join BilancioQuadriETS ETS ON GruppiCogeRiclCee.IDMacro = ETS.IdQuadro"
        sql += vbCrLf & "  Order By GruppiCogeRiclCee.IDMacro"
        sql += vbCrLf & "  , ETS.Quadro"
        sql += vbCrLf & "  , ETS.Modello"
        sql += vbCrLf & "  , ETS.DescrModello"
        sql += vbCrLf & "  , GruppiCogeRiclCee.IdGruppoC"
        sql += vbCrLf & "  , GruppiCogeRiclCee.IdCodice"

        ' The connection is opened before cs.CreateCommand uses it and is closed again after the
        ' grid is filled.
        Apri_Cs()



        Command = cs.CreateCommand
        Command.CommandText = sql

        ' The saved query text is what Command8_Click tests before exporting.
        StringaExportDataGrid1 = Command.CommandText
        Appoggio.Clear()
        ' DataTable.Load reads the whole result before the command is disposed on the next line.
        Appoggio.Load(Command.ExecuteReader)
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        bs = New BindingSource(Appoggio, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = bs
        ' Now iterate through all the columns in the grid and replace the
        ' Header cells with instances of our new class DataGridViewAutoFilterColumnHeaderCell 
        ' while saving the text value of the old header cell.
        If Not DataGrid1.DataSource Is Nothing Then
            Dim column As DataGridViewColumn
            For Each column In DataGrid1.Columns
                ' The old header cell is passed in so the new filtering header keeps its caption.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next column
        End If
        DataGrid1.AutoResizeColumns()
        DataGrid1.AutoResizeRows()
        cs.Close()
        DataGrid1.ReadOnly = True
        On Error Resume Next
        Exit Sub
' Resume Next continues after whichever statement failed, so one error does not stop the grid from
' being bound or the connection from being closed.
ErrH:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub Command8_Click(sender As System.Object, e As System.EventArgs) Handles Command8.Click
        Dim nf As String


        On Error GoTo ErrH
        If DataGrid1 Is Nothing Then
            MsgBox("Error - Datagrid is Nothing")
            Exit Sub
        End If

        If IsNt(StringaExportDataGrid1) Then Exit Sub

        nf = NomeFolderTemp & "\ExpForm.xlsx"
        GetExcel(nf)
        MyXl.Application.Visible = True
        nf = "ExpForm"
        FocusSheet(nf)

        DataGrid1.SelectAll()
        ' GetClipboardContent returns Nothing when no cells are selected, and the export then
        ' stops before pasting.
        Dim contenuto As DataObject = DataGrid1.GetClipboardContent()
        If contenuto Is Nothing Then Exit Sub
        Clipboard.SetDataObject(contenuto)
        xlSheet.Range("A1").Activate()
        xlSheet.Paste()


        xlSheet.Cells.Select()
        xlSheet.Cells.RowHeight = 14.4
        xlSheet.Cells.EntireColumn.AutoFit()
        xlSheet.Cells.EntireRow.AutoFit()
        xlSheet.Columns("A:A").Select()

        ' Deletes column A of the pasted data and shifts the remaining columns left.
        MyXl.Selection.Delete(Shift:=Microsoft.Office.Interop.Excel.XlDirection.xlToLeft)

        nf = Me.Name

        ' The workbook is saved under the form's own Name.
        SalvaXls(nf)
        Exit Sub
ErrH:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub VisualizzaClassEts_FormClosed(eventSender As System.Object, eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Back_Form()
    End Sub
    Private Sub Command4_Click(sender As System.Object, e As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

End Class
