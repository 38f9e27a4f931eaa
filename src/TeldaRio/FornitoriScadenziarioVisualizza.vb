' Shows one supplier's debts, their due instalments and the payments made against them in a
' filterable grid, and can copy that grid into an Excel sheet. On load the form closes at once if
' IsNt(Id_Fornitore) is true; otherwise Ridimensiona runs a two-part UNION query with that id. The
' result goes into Elenco, is bound through a BindingSource, and its columns are then sized and
' formatted. The export button pastes the whole grid into Excel through the clipboard. F12 resets
' row heights, and Resize keeps the grid sized to the form.
Option Strict Off
Option Explicit On
Friend Class FornitoriScadenziarioVisualizza
	Inherits System.Windows.Forms.Form
	Const MARGIN_SIZE As Short = 60 ' pixels

    ' Did the user start dragging the column?
    Dim M_bDragOK As Boolean

    ' The column being dragged.
    Dim M_iDragCol As Short

    ' The mouse's X position when dragging started.
    Dim xdn As Short

    ' The mouse's Y position when dragging started.
    Dim ydn As Short
    ''' <summary>
    ''' Receives the query text each time Ridimensiona runs.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")
    Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
        EsportaInExcel()
    End Sub
	
	Private Sub FornitoriScadenziarioVisualizza_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
        ' Exit Sub is needed because Close does not stop this handler, and without it the query
        ' would still run.
        If IsNt(Id_Fornitore) Then
            Me.Close()
            Exit Sub
        Else
            Ridimensiona()


        End If
		
	End Sub
	Private Sub Ridimensiona()
        ' A failed query or binding is reported to the user; later formatting failures are
        ' skipped.
        On Error GoTo ErroreCaricamento
        ' The first SELECT gives one row per due instalment of each of the supplier's debts. The
        ' LEFT OUTER JOIN keeps instalments with no payment yet, so their DataPagato and Pagato
        ' are null. The inner joins drop any debt that has no instalment or no matching
        ' partitadoppia and elencosedi rows.
        sql = "SELECT  "
        sql += vbCrLf & " FornitoriDebiti.DataEmissione as [Data Em.],"
        sql += vbCrLf & " FornitoriDebiti.Descrizione, "
        sql += vbCrLf & " FornitoriPagamenti.IdData as [Data Scad], "
        sql += vbCrLf & " cast((FornitoriDebiti.ImportoDebito) as decimal(18,2)) As Debito, "
        sql += vbCrLf & " FornitoriPagamenti.DataPagamento as [Data Pag.],"
        sql += vbCrLf & " cast((FornitoriPagamenti.ImportoPagamento) as decimal(18,2)) As Scadenze,"
        sql += vbCrLf & " FornitoriRatePagamenti.DataPagato,"
        sql += vbCrLf & " cast((FornitoriRatePagamenti.ImportoPagato) as decimal(18,2)) As Pagato,"
        sql += vbCrLf & " E.Città"
        sql += vbCrLf & " FROM  "
        sql += vbCrLf & " contatti inner join"
        sql += vbCrLf & " FornitoriDebiti "
        sql += vbCrLf & " ON contatti.IdContatto = FornitoriDebiti.IDFornitore"
        sql += vbCrLf & " Inner Join  partitadoppia ON"
        sql += vbCrLf & " FornitoriDebiti.idTransazione = partitadoppia.IDTransazione"
        sql += vbCrLf & " Inner Join"
        sql += vbCrLf & " elencosedi E ON partitadoppia.idsedecompetenza = E.IDsede"
        sql += vbCrLf & " INNER join  FornitoriPagamenti ON "
        sql += vbCrLf & " FornitoriDebiti.IdDebito = FornitoriPagamenti.IdDebito "
        sql += vbCrLf & " LEFT OUTER JOIN"
        sql += vbCrLf & " FornitoriRatePagamenti ON FornitoriPagamenti.ID = FornitoriRatePagamenti.IdRata"
        sql += vbCrLf & " where "
        sql += vbCrLf & " FornitoriDebiti.IDFornitore = @IdFornitore"
        ' The second SELECT adds payments not tied to a debt. Its '' and 0 placeholders keep the
        ' column count and order equal to the first SELECT, which UNION requires. UNION ALL keeps
        ' rows that are identical in every column.
        sql += vbCrLf & " UNION ALL SELECT  "
        sql += vbCrLf & " '',"
        sql += vbCrLf & " '', "
        sql += vbCrLf & " '', "
        sql += vbCrLf & " 0, "
        sql += vbCrLf & " '',"
        sql += vbCrLf & " 0,"
        sql += vbCrLf & " FornitoriRatePagamenti.DataPagato,"
        sql += vbCrLf & " cast((FornitoriRatePagamenti.ImportoPagato) as decimal(18,2)) As Pagato,"
        sql += vbCrLf & " E.Città"
        sql += vbCrLf & " FROM  "
        sql += vbCrLf & " contatti "
        sql += vbCrLf & " inner JOIN"
        sql += vbCrLf & " FornitoriRatePagamenti ON contatti.IDcontatto = FornitoriRatePagamenti.Idfornitore"
        sql += vbCrLf & " Inner Join  partitadoppia ON"
        sql += vbCrLf & " Fornitoriratepagamenti.idTransazione = partitadoppia.IDTransazione"
        sql += vbCrLf & " Inner Join"
        sql += vbCrLf & " elencosedi E ON partitadoppia.idsedecompetenza = E.IDsede"
        sql += vbCrLf & " where "
        sql += vbCrLf & " FornitoriRatePagamenti.IDFornitore = @IdFornitore"
        sql += vbCrLf & " and "
        ' A null IDdebito makes this test unknown rather than true, so only payments whose
        ' IDdebito is zero or negative pass.
        sql += vbCrLf & " not(FornitoriRatePagamenti.IDdebito >0)"
        ' The ORDER BY uses the first SELECT's aliases and sorts the combined result of both
        ' parts.
        sql += vbCrLf & " ORDER BY "
        sql += vbCrLf & " [Data Em.],"
        sql += vbCrLf & " [Data Scad], "
        sql += vbCrLf & " [Data Pag.],"
        sql += vbCrLf & " Scadenze"

        Dim cmd As SqlClient.SqlCommand = cs.CreateCommand
        Apri_Cs()
        Elenco = New DataTable
        cmd = cs.CreateCommand
        With cmd
            .CommandText = sql
            ' One parameter fills both @IdFornitore places, because SQL Server binds a name once
            ' per command.
            .Parameters.AddWithValue("@IdFornitore", Id_Fornitore)
            StringaExportDataGrid1 = .CommandText
            Elenco.Clear()
            ' Load reads the whole result, and Elenco's columns take the query's aliases in order.
            Elenco.Load(.ExecuteReader)
            .Dispose()
        End With
        Me.DataGrid1.InitializeLifetimeService()

        Dim bs As BindingSource = New BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = bs
        If (Not DataGrid1.DataSource Is Nothing) Then

            For Each dc As DataGridViewColumn In DataGrid1.Columns
                ' Each header is wrapped in an auto-filter header cell, which keeps the original
                ' header's content. Every column also gets a 10.2-pixel font.
                dc.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(dc.HeaderCell)
                dc.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)

            Next
        End If
        With DataGrid1
            .RowTemplate.Height = 19
        End With

        cs.Close()

        Me.DataGrid1.ReadOnly = True

        ' From here on, a failure on a column index is skipped and the next statement runs. It no
        ' longer jumps to ErroreCaricamento.
        On Error Resume Next
        On Error Resume Next
        With DataGrid1
            .Columns(0).Width = 100
            .Columns(1).Width = 450
            .Columns(2).Width = 100
            For i = 3 To 3
                ' Columns 3, 5 and 7 hold the Debito, Scadenze and Pagato amounts. For example,
                ' 1234.5 shows with two decimals and a thousands group, using the current
                ' culture's separators, and is right-aligned.
                DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
                DataGrid1.Columns(i).Width = 120
                DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Next i
            .Columns(4).Width = 100
            For i = 5 To 5
                DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
                DataGrid1.Columns(i).Width = 120
                DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Next i
            .Columns(6).Width = 100
            For i = 7 To 7
                DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
                DataGrid1.Columns(i).Width = 120
                DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Next i
            ' Column 8 is Città, the last column the query returns.
            .Columns(8).Width = 300
            .Columns(9).Width = 150

            For i = 0 To .Columns.Count - 1
                .Columns(i).ReadOnly = True
            Next i
        End With
        Exit Sub

' Reached only for errors before the Resume Next switch, such as a failed connection, query or
' binding. The connection is closed before the message is shown.
ErroreCaricamento:
        cs.Close()
        MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Sub
	
	Private Sub FornitoriScadenziarioVisualizza_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' Errors from Back_Form are ignored so that closing the form always finishes.
		On Error Resume Next
        Back_Form()
	End Sub
	
	Private Sub CmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdClose.Click
		Me.Close()
	End Sub
    Private Sub EsportaInExcel()
        Dim nome As String
        If DataGrid1 Is Nothing Then Exit Sub


        ' The workbook is opened from the temp folder, and the ExpForm sheet is then focused by
        ' name.
        nome = NomeFolderTemp & "\ExpForm.xlsx"

        GetExcel(nome)


        MyXl.Application.Visible = True

        nome = "ExpForm"
        FocusSheet(nome)


        ' Selecting every cell makes GetClipboardContent copy the whole grid, including the rows
        ' hidden by no filter. It returns Nothing when nothing is selected, for example when the
        ' grid is empty. In that case the export stops with Excel already open.
        DataGrid1.SelectAll()
        Dim contenuto As DataObject = Me.DataGrid1.GetClipboardContent()
        If contenuto Is Nothing Then Exit Sub
        Clipboard.SetDataObject(contenuto)

        xlSheet.Range("A1").Activate()
        xlSheet.Paste()
        xlSheet.Cells.Select()
        ' A fixed height is set first, and then the AutoFit calls resize every column and row to
        ' fit the pasted text.
        xlSheet.Cells.RowHeight = 14.4
        xlSheet.Cells.EntireColumn.AutoFit()
        xlSheet.Cells.EntireRow.AutoFit()



        xlSheet.Columns("A:A").Select()
        ' Deletes sheet column A and shifts the remaining pasted columns one place left.
        MyXl.Selection.Delete(Shift:=Microsoft.Office.Interop.Excel.XlDirection.xlToLeft)
        nome = Me.Name
        ' The workbook is saved under the form's Name, not under ExpForm.
        SalvaXls(nome)
    End Sub
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        Dim KeyCode As Short = eventArgs.KeyCode
        If DataGrid1 Is Nothing Then Exit Sub
        ' Sets both the template and every existing row back to 19 pixels, the height set after
        ' binding.
        If KeyCode = System.Windows.Forms.Keys.F12 Then
            With DataGrid1
                .RowTemplate.Height = 19
                For Each r As DataGridViewRow In .Rows
                    r.Height = 19
                Next
            End With
            Exit Sub
        End If


    End Sub

 
    Private Sub FornitoriScadenziarioVisualizza_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' The fixed offsets keep the grid inside the form's border. For example, a form 1000 wide
        ' gives a grid 971 wide, and its height is the form height minus the grid's Top minus 43.
        DataGrid1.Width = Me.Width - 29
        DataGrid1.Height = Me.Height - DataGrid1.Top - 43

    End Sub
End Class
