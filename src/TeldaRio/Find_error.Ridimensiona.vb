' Lets the user review accounting movements in one of several grids and export the visible grid to
' Excel. Loading first reads two IdGruppo values, then runs a fixed sequence of updates on
' partitadoppia that turn negative amounts into positive ones on the opposite side and round the
' euro columns, and then hands control to ScegliGriglia. The Ridimensiona routines give each grid
' the same read-only column layout and reselect a row from the shared PosDgv1 and PosStart1
' values. Each time the form gains focus it calls Estrai10 and then re-lays out DataGrid10, and
' closing the form calls Back_Form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class Find_error
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Loop counter shared by every Ridimensiona routine rather than declared locally, so those
	''' loops must not be nested or run re-entrantly.
	''' </summary>
	Dim i As Integer
	''' <summary>
	''' Filled in Find_error_Load from the IdGruppo of the first row returned for id below 3; it
	''' stays 0 when that query returns no rows.
	''' </summary>
	Dim mastro1 As Double
	''' <summary>
	''' IdGruppo of the second returned row; it stays 0 when the query returns fewer than two rows.
	''' </summary>
	Dim Mastro2 As Double

    ''' <summary>
    ''' Copies the grid chosen by the checkboxes to the clipboard, pastes it into sheet ExpForm of
    ''' the workbook at NomeFolderTemp\ExpForm.xlsx, tidies the sheet and saves it through SalvaXls
    ''' under the form's name.
    ''' </summary>
    Private Sub EsportaInExcel()

        Dim NomeForm As String
        ' Only DataGrid1 is tested, and the test happens before Excel is opened, so returning here
        ' leaves no workbook open.
        If DataGrid1 Is Nothing Then
            Exit Sub
        End If
        Dim MyPath As String = NomeFolderTemp & "\ExpForm.xlsx"

        GetExcel(MyPath)
        ' Excel is made visible before the paste, and the routine never closes it, so the user is
        ' left with the workbook on screen.
        MyXl.Application.Visible = True

        NomeForm = "ExpForm"
        ' FocusSheet is expected to set xlSheet, which the paste and formatting steps below rely
        ' on.
        FocusSheet(NomeForm)

        DataGrid1.SelectAll()
        Dim contenuto As DataObject
        ' The checkboxes are tested in this order and only the first checked one is used; if
        ' several are checked, the lowest-numbered grid wins.
        If Check1.Checked = True Then
            DataGrid1.SelectAll()
            contenuto = DataGrid1.GetClipboardContent()
            ' GetClipboardContent returns Nothing when no cells are selected (for example an empty
            ' grid), and the routine then stops before anything is pasted or saved.
            If contenuto Is Nothing Then Exit Sub
            Clipboard.SetDataObject(contenuto)
        ElseIf Check2.Checked = True Then
            DataGrid2.SelectAll()
            contenuto = DataGrid2.GetClipboardContent()
            If contenuto Is Nothing Then Exit Sub
            Clipboard.SetDataObject(contenuto)
        ElseIf Check3.Checked = True Then
            DataGrid3.SelectAll()
            contenuto = DataGrid3.GetClipboardContent()
            If contenuto Is Nothing Then Exit Sub
            Clipboard.SetDataObject(contenuto)
        ElseIf Check4.Checked = True Then
            DataGrid4.SelectAll()
            contenuto = DataGrid4.GetClipboardContent()
            If contenuto Is Nothing Then Exit Sub
            Clipboard.SetDataObject(contenuto)
        ElseIf Check5.Checked = True Then
            DataGrid5.SelectAll()
            contenuto = DataGrid5.GetClipboardContent()
            If contenuto Is Nothing Then Exit Sub
            Clipboard.SetDataObject(contenuto)
        ElseIf Check6.Checked = True Then
            DataGrid6.SelectAll()
            contenuto = DataGrid6.GetClipboardContent()
            If contenuto Is Nothing Then Exit Sub
            Clipboard.SetDataObject(contenuto)
        ElseIf Check7.Checked = True Then
            DataGrid7.SelectAll()
            contenuto = DataGrid7.GetClipboardContent()
            If contenuto Is Nothing Then Exit Sub
            Clipboard.SetDataObject(contenuto)
        ElseIf Check9.Checked = True Then
            DataGrid9.SelectAll()
            contenuto = DataGrid9.GetClipboardContent()
            If contenuto Is Nothing Then Exit Sub
            Clipboard.SetDataObject(contenuto)
        ElseIf Check10.Checked = True Then
            DataGrid10.SelectAll()
            contenuto = DataGrid10.GetClipboardContent()
            If contenuto Is Nothing Then Exit Sub
            Clipboard.SetDataObject(contenuto)
        End If

        ' The paste goes to the sheet's active cell, so A1 is activated first to anchor the grid's
        ' top-left cell there.
        xlSheet.Range("A1").Activate()
        xlSheet.Paste()

        xlSheet.Cells.Select()
        ' Every row gets a uniform height before AutoFit, and AutoFit then grows only the rows
        ' whose content needs more space.
        xlSheet.Cells.RowHeight = 14.4
        xlSheet.Cells.EntireColumn.AutoFit()
        xlSheet.Cells.EntireRow.AutoFit()
        xlSheet.Columns("A:A").Select()

        ' Deleting column A with a left shift removes the first pasted column and moves every
        ' other column one place to the left.
        MyXl.Selection.Delete(Shift:=Microsoft.Office.Interop.Excel.XlDirection.xlToLeft)

        NomeForm = Me.Name
        SalvaXls(NomeForm)

    End Sub

    ''' <summary>
    ''' Estrai10 runs before the error handler is set, so its errors are not suppressed; only the
    ''' layout step that follows ignores failures.
    ''' </summary>
    Private Sub Find_error_GotFocus(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.GotFocus
        Estrai10()
        On Error Resume Next
        Ridimensiona10()
    End Sub

    Private Sub Find_error_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        ' Takes at most the rows with id 1 and 2 from the configuration table; a keyset cursor is
        ' used so MoveNext can step to the second row.
        TblInput = "Select * from TabellaContiUtiliTransfersHq where id <3"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' EOF is checked before each read, so zero or one returned row leaves the matching Mastro
        ' field at 0 without raising an error.
        If rrcd0.EOF = False Then
            mastro1 = rrcd0.Fields("IdGruppo").Value
            rrcd0.MoveNext()
            If rrcd0.EOF = False Then
                Mastro2 = rrcd0.Fields("IdGruppo").Value
            End If
        End If
        rrcd0.Close()
        ' Every filter checkbox except Check10 starts unchecked, so DataGrid10 is the default
        ' choice for export.
        Check1.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check2.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check3.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check4.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check5.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check6.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check7.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check9.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check10.CheckState = System.Windows.Forms.CheckState.Checked

        ' Errors from the recordset read above are not caught, but from here on each failed update
        ' is skipped and the remaining updates and ScegliGriglia still run.
        On Error Resume Next

        TblInput = "update partitadoppia set importodepositi = (importoprelievi *-1) where importoprelievi <0"
        EseguiSqlComm(TblInput)
        TblInput = "update partitadoppia set importoprelievi = (importodepositi *-1) where importodepositi <0"
        EseguiSqlComm(TblInput)
        ' The euro columns follow the same mirror-then-zero sequence as the base-currency columns
        ' above.
        TblInput = "update partitadoppia set eurodepositi = (europrelievi *-1) where europrelievi <0"
        EseguiSqlComm(TblInput)
        TblInput = "update partitadoppia set europrelievi = (eurodepositi *-1) where eurodepositi <0"
        EseguiSqlComm(TblInput)

        ' This zeroing runs only after both mirror updates, so each negative value has already
        ' been copied to the opposite column before it is cleared.
        TblInput = "update partitadoppia set importoprelievi = 0 where importoprelievi <0"
        EseguiSqlComm(TblInput)
        TblInput = "update partitadoppia set importodepositi = 0 where importodepositi <0"
        EseguiSqlComm(TblInput)
        TblInput = "update partitadoppia set europrelievi = 0 where europrelievi <0"
        EseguiSqlComm(TblInput)
        TblInput = "update partitadoppia set eurodepositi = 0 where eurodepositi <0"
        EseguiSqlComm(TblInput)
        ' This update has no WHERE clause, so it rounds the euro amounts to two decimals on every
        ' row of the table, matching the #,##0.00 display format.
        TblInput = " update partitadoppia set  "
        TblInput = TblInput & " europrelievi = round(europrelievi,  2),"
        TblInput = TblInput _
                & " eurodepositi = round(eurodepositi,  2)"
        EseguiSqlComm(TblInput)
        ScegliGriglia()
    End Sub

    ''' <summary>
    ''' Applies the standard layout to DataGrid1: all columns read-only, fixed widths for columns 0
    ''' to 3, and the saved row selection restored. On Error Resume Next lets a grid with fewer
    ''' columns or no rows skip the steps it cannot apply instead of failing.
    ''' </summary>
    Private Sub Ridimensiona1()

        On Error Resume Next
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next i
        DataGrid1.Columns(0).Width = 100
        DataGrid1.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid1.Columns(1).Width = 100
        ' This header is overwritten on the next line, so column 1 ends up showing "Num.Reg.".
        DataGrid1.Columns(1).HeaderText = "Data"
        DataGrid1.Columns(1).HeaderText = "Num.Reg."
        DataGrid1.Columns(3).HeaderText = "Valuta"
        DataGrid1.Columns(3).Width = 50
        ' A loop over the single index 2 that right-aligns column 2 and formats it with thousands
        ' separators and two decimals, so 1234.5 is shown as 1,234.50 using the current culture's
        ' separators.
        For i = 2 To 2
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid1.Columns(i).Width = 120
        Next i
        On Error Resume Next
        ' First clears the selection on the top row, so only the row restored below remains
        ' highlighted.
        DataGrid1.Rows(0).Selected = False
        ' The scroll and selection are restored only when IsNothing.IsNt returns False for
        ' PosDgv1. The grid scrolls so row PosStart1 is at the top, and row PosDgv1 is then
        ' selected.
        If IsNothing.IsNt(PosDgv1) = False Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            ' An out-of-range PosDgv1, for example after the grid reloads with fewer rows, raises
            ' an error that is ignored, leaving no row selected.
            DataGrid1.Rows(PosDgv1).Selected = True
        End If

    End Sub
    ''' <summary>
    ''' Gives DataGrid2 the same layout and selection restore as Ridimensiona1, reading the same
    ''' PosDgv1 and PosStart1 values.
    ''' </summary>
    Private Sub Ridimensiona2()

        On Error Resume Next


        For i = 0 To DataGrid2.Columns.Count - 1
            DataGrid2.Columns(i).ReadOnly = True
        Next i
        DataGrid2.Columns(0).Width = 100
        DataGrid2.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid2.Columns(1).Width = 100
        DataGrid2.Columns(1).HeaderText = "Data"
        DataGrid2.Columns(1).HeaderText = "Num.Reg."
        DataGrid2.Columns(3).HeaderText = "Valuta"
        DataGrid2.Columns(3).Width = 50
        For i = 2 To 2
            DataGrid2.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid2.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid2.Columns(i).Width = 120
        Next i
        On Error Resume Next
        DataGrid2.Rows(0).Selected = False
        ' Every grid reuses the position stored for grid 1, so switching grids tries to reselect
        ' the same row index.
        If IsNothing.IsNt(PosDgv1) = False Then
            DataGrid2.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid2.Rows(0).Selected = False
            DataGrid2.Rows(PosDgv1).Selected = True
        End If

    End Sub
    ''' <summary>
    ''' Gives DataGrid3 the same column layout and selection restore as Ridimensiona1.
    ''' </summary>
    Private Sub Ridimensiona3()

        On Error Resume Next


        For i = 0 To DataGrid3.Columns.Count - 1
            DataGrid3.Columns(i).ReadOnly = True
        Next i
        DataGrid3.Columns(0).Width = 100
        DataGrid3.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid3.Columns(1).Width = 100
        DataGrid3.Columns(1).HeaderText = "Data"
        DataGrid3.Columns(1).HeaderText = "Num.Reg."
        DataGrid3.Columns(3).HeaderText = "Valuta"
        DataGrid3.Columns(3).Width = 50
        For i = 2 To 2
            DataGrid3.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid3.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid3.Columns(i).Width = 120
        Next i
        On Error Resume Next
        DataGrid3.Rows(0).Selected = False
        If IsNothing.IsNt(PosDgv1) = False Then
            DataGrid3.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid3.Rows(DataGrid3.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid3.Rows(0).Selected = False
            DataGrid3.Rows(PosDgv1).Selected = True
        End If

    End Sub
    ''' <summary>
    ''' Gives DataGrid4 the same column layout and selection restore as Ridimensiona1.
    ''' </summary>
    Private Sub Ridimensiona4()

        On Error Resume Next


        For i = 0 To DataGrid4.Columns.Count - 1
            DataGrid4.Columns(i).ReadOnly = True
        Next i
        DataGrid4.Columns(0).Width = 100
        DataGrid4.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid4.Columns(1).Width = 100
        DataGrid4.Columns(1).HeaderText = "Data"
        DataGrid4.Columns(1).HeaderText = "Num.Reg."
        DataGrid4.Columns(3).HeaderText = "Valuta"
        DataGrid4.Columns(3).Width = 50
        For i = 2 To 2
            DataGrid4.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid4.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid4.Columns(i).Width = 120
        Next i
        On Error Resume Next
        DataGrid4.Rows(0).Selected = False
        If IsNothing.IsNt(PosDgv1) = False Then
            DataGrid4.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid4.Rows(DataGrid4.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid4.Rows(0).Selected = False
            DataGrid4.Rows(PosDgv1).Selected = True
        End If

    End Sub
    ''' <summary>
    ''' Gives DataGrid5 the same column layout and selection restore as Ridimensiona1.
    ''' </summary>
    Private Sub Ridimensiona5()

        On Error Resume Next


        For i = 0 To DataGrid5.Columns.Count - 1
            DataGrid5.Columns(i).ReadOnly = True
        Next i
        DataGrid5.Columns(0).Width = 100
        DataGrid5.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid5.Columns(1).Width = 100
        DataGrid5.Columns(1).HeaderText = "Data"
        DataGrid5.Columns(1).HeaderText = "Num.Reg."
        DataGrid5.Columns(3).HeaderText = "Valuta"
        DataGrid5.Columns(3).Width = 50
        For i = 2 To 2
            DataGrid5.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid5.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid5.Columns(i).Width = 120
        Next i
        On Error Resume Next
        DataGrid5.Rows(0).Selected = False
        If IsNothing.IsNt(PosDgv1) = False Then
            DataGrid5.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid5.Rows(DataGrid5.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid5.Rows(0).Selected = False
            DataGrid5.Rows(PosDgv1).Selected = True
        End If

    End Sub
    ''' <summary>
    ''' Gives DataGrid6 the same column layout and selection restore as Ridimensiona1.
    ''' </summary>
    Private Sub Ridimensiona6()

        On Error Resume Next
        For i = 0 To DataGrid6.Columns.Count - 1
            DataGrid6.Columns(i).ReadOnly = True
        Next i
        DataGrid6.Columns(0).Width = 100
        DataGrid6.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid6.Columns(1).Width = 100
        DataGrid6.Columns(1).HeaderText = "Data"
        DataGrid6.Columns(1).HeaderText = "Num.Reg."
        DataGrid6.Columns(3).HeaderText = "Valuta"
        DataGrid6.Columns(3).Width = 50
        For i = 2 To 2
            DataGrid6.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid6.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid6.Columns(i).Width = 120
        Next i
        On Error Resume Next
        DataGrid6.Rows(0).Selected = False
        If IsNothing.IsNt(PosDgv1) = False Then
            DataGrid6.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid6.Rows(DataGrid6.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid6.Rows(0).Selected = False
            DataGrid6.Rows(PosDgv1).Selected = True
        End If

    End Sub
    ''' <summary>
    ''' Gives DataGrid7 the same column layout and selection restore as Ridimensiona1.
    ''' </summary>
    Private Sub Ridimensiona7()

        On Error Resume Next


        For i = 0 To DataGrid7.Columns.Count - 1
            DataGrid7.Columns(i).ReadOnly = True
        Next i
        DataGrid7.Columns(0).Width = 100
        DataGrid7.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid7.Columns(1).Width = 100
        DataGrid7.Columns(1).HeaderText = "Data"
        DataGrid7.Columns(1).HeaderText = "Num.Reg."
        DataGrid7.Columns(3).HeaderText = "Valuta"
        DataGrid7.Columns(3).Width = 50
        For i = 2 To 2
            DataGrid7.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid7.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid7.Columns(i).Width = 120
        Next i
        On Error Resume Next
        DataGrid7.Rows(0).Selected = False
        If IsNothing.IsNt(PosDgv1) = False Then
            DataGrid7.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid7.Rows(DataGrid7.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid7.Rows(0).Selected = False
            DataGrid7.Rows(PosDgv1).Selected = True
        End If

    End Sub
    ''' <summary>
    ''' Gives DataGrid8 the same column layout and selection restore. No checkbox in EsportaInExcel
    ''' selects DataGrid8, so this grid is never exported.
    ''' </summary>
    Private Sub Ridimensiona8()

        On Error Resume Next


        For i = 0 To DataGrid8.Columns.Count - 1
            DataGrid8.Columns(i).ReadOnly = True
        Next i
        DataGrid8.Columns(0).Width = 100
        DataGrid8.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid8.Columns(1).Width = 100
        DataGrid8.Columns(1).HeaderText = "Data"
        DataGrid8.Columns(1).HeaderText = "Num.Reg."
        DataGrid8.Columns(3).HeaderText = "Valuta"
        DataGrid8.Columns(3).Width = 50
        For i = 2 To 2
            DataGrid8.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid8.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid8.Columns(i).Width = 120
        Next i
        On Error Resume Next
        DataGrid8.Rows(0).Selected = False
        If IsNothing.IsNt(PosDgv1) = False Then
            DataGrid8.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid8.Rows(DataGrid8.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid8.Rows(0).Selected = False
            DataGrid8.Rows(PosDgv1).Selected = True
        End If

    End Sub
    ''' <summary>
    ''' Gives DataGrid9 the same column layout and selection restore as Ridimensiona1.
    ''' </summary>
    Private Sub Ridimensiona9()

        On Error Resume Next


        For i = 0 To DataGrid9.Columns.Count - 1
            DataGrid9.Columns(i).ReadOnly = True
        Next i
        DataGrid9.Columns(0).Width = 100
        DataGrid9.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid9.Columns(1).Width = 100
        DataGrid9.Columns(1).HeaderText = "Data"
        DataGrid9.Columns(1).HeaderText = "Num.Reg."
        DataGrid9.Columns(3).HeaderText = "Valuta"
        DataGrid9.Columns(3).Width = 50
        For i = 2 To 2
            DataGrid9.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid9.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid9.Columns(i).Width = 120
        Next i
        On Error Resume Next
        DataGrid9.Rows(0).Selected = False
        If IsNothing.IsNt(PosDgv1) = False Then
            DataGrid9.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid9.Rows(DataGrid9.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid9.Rows(0).Selected = False
            DataGrid9.Rows(PosDgv1).Selected = True
        End If

    End Sub
    ''' <summary>
    ''' Gives DataGrid10, the grid checked by default on load, the standard layout; it is reapplied
    ''' on every GotFocus after Estrai10 runs.
    ''' </summary>
    Private Sub Ridimensiona10()

        On Error Resume Next


        For i = 0 To DataGrid10.Columns.Count - 1
            DataGrid10.Columns(i).ReadOnly = True
        Next i
        DataGrid10.Columns(0).Width = 100
        DataGrid10.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid10.Columns(1).Width = 100
        DataGrid10.Columns(1).HeaderText = "Data"
        DataGrid10.Columns(1).HeaderText = "Num.Reg."
        DataGrid10.Columns(3).HeaderText = "Valuta"
        DataGrid10.Columns(3).Width = 50
        For i = 2 To 2
            DataGrid10.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid10.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid10.Columns(i).Width = 120
        Next i
        On Error Resume Next
        DataGrid10.Rows(0).Selected = False
        ' Running on every focus change, this restores the user's saved row each time the form is
        ' reactivated.
        If IsNothing.IsNt(PosDgv1) = False Then
            DataGrid10.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid10.Rows(DataGrid10.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid10.Rows(0).Selected = False
            DataGrid10.Rows(PosDgv1).Selected = True
        End If

    End Sub
    ''' <summary>
    ''' Any error raised by Back_Form is ignored, so closing the form always completes.
    ''' </summary>
    Private Sub Find_error_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Back_Form()

    End Sub
End Class
