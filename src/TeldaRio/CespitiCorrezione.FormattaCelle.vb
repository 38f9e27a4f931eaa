' Builds one block of an Excel sheet through Office Interop and handles this form's grid, combo
' and closing events. FormattaCelleCespite works by selecting ranges and then formatting
' MyXl.Application.Selection, so each With block acts on whatever the preceding Select picked, and
' the order of the Select calls matters. The grid double-click copies the chosen row's transaction
' number and site into shared fields before VisualizzaAmm runs. Both closing handlers reset those
' fields to zero.
Imports Microsoft.Office.Interop
Partial Class CespitiCorrezione
	Inherits System.Windows.Forms.Form

	Private Sub FormattaCelleCespite(ByRef Rig As Integer)
        ' ok non la tolgo
        xlSheet.Range("A" & CStr(Rig) & ":B" & CStr(Rig) & "").Select()
		With MyXl.Application.Selection
			.HorizontalAlignment = Excel.Constants.xlCenter
			.VerticalAlignment = Excel.Constants.xlBottom
			.WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            ' Clearing MergeCells first means the Merge call below starts from unmerged cells,
            ' even if the row was merged before.
            .MergeCells = False
        End With
		MyXl.Application.Selection.Merge()
        ' ok fino a qua
        With MyXl.Application.Selection.Interior
            .Pattern = Excel.Constants.xlSolid
            .PatternColorIndex = Excel.Constants.xlAutomatic
            .TintAndShade = 0.799981688894314
            .PatternTintAndShade = 0
        End With
		' Reselecting A:B makes ActiveCell the top-left cell A of the row, which is where a merged
		' range shows its value.
		xlSheet.Range("A" & CStr(Rig) & ":B" & CStr(Rig) & "").Select()
        MyXl.Application.ActiveCell.FormulaR1C1 = "Quota ammortamento su"
        ' per adesso va bene ok
        xlSheet.Range("C" & CStr(Rig) & ":E" & CStr(Rig) & "").Select()
		With MyXl.Application.Selection
			.HorizontalAlignment = Excel.Constants.xlCenter
			.VerticalAlignment = Excel.Constants.xlBottom
			.WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With
		MyXl.Application.Selection.Merge()
		' Only F gets a fill here; the merged C:E block is left unshaded. Reusing the tint values
		' from A:B makes the two shaded blocks look alike.
		xlSheet.Range("F" & CStr(Rig) & "").Select()
		With MyXl.Application.Selection.Interior
			.Pattern = Excel.Constants.xlSolid
			.PatternColorIndex = Excel.Constants.xlAutomatic
			.TintAndShade = 0.799981688894314
            .PatternTintAndShade = 0
		End With
        'ok fino a qua
        MyXl.Application.ActiveCell.FormulaR1C1 = "Fondo su"
        ' fino a qua ok
        xlSheet.Range("G" & CStr(Rig) & ":I" & CStr(Rig) & "").Select()
		With MyXl.Application.Selection
			.HorizontalAlignment = Excel.Constants.xlCenter
			.VerticalAlignment = Excel.Constants.xlBottom
			.WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With
		MyXl.Application.Selection.Merge()
		' fino a qua ok
        xlSheet.Range("A16:I" & CStr(Rig) & "").Select()
        ' Activating G keeps the A16 rectangle selected, so the border settings below apply to the
        ' whole selection.
        xlSheet.Range("G" & CStr(Rig) & "").Activate()
        ' Diagonals are cleared first, then outer edges and inner lines are set, so every cell in
        ' the rectangle ends up boxed by thin continuous lines.
        MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.Constants.xlNone
        MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.Constants.xlNone
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        ' ok fino a qua
    End Sub

	Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
		' Because errors are resumed, a missing current row leaves the shared fields at their old
		' values, and VisualizzaAmm still runs.
		On Error Resume Next
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        On Error Resume Next
        ' The scroll position and row index are kept in shared fields alongside the transaction
        ' number and site.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
        Sede_Passaggio = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value
        VisualizzaAmm()
		Inizio.Focus()
	End Sub

	Private Sub CespitiCorrezione_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' Cancel is read and written back unchanged, so this handler never stops the form from
		' closing.
		Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Id_Cespite = 0
        Sede_Passaggio = 0
        N_transizione = 0

        eventArgs.Cancel = Cancel
    End Sub

	Private Sub CespitiCorrezione_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		Id_Cespite = 0
        N_transizione = 0
        Sede_Passaggio = 0
        N_transizione = 0
        Sede_Passaggio = 0
        Id_Transferhq = 0
        ' Back_Form is called only after all the shared identifiers are zeroed.
        Back_Form()
    End Sub

    Private Sub DcBItemQuota1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcBItemQuota1.SelectionChangeCommitted

		If DcBItemQuota1.SelectedValue Is Nothing Then Exit Sub
		C_ContoQuotaAmm = DcBItemQuota1.SelectedValue
		' The list's own text is shown first. When C_ContoQuotaAmm passes the IsNt check, that
		' text is replaced by the account name and report code looked up by idconto, and focus
		' moves on to the amount.
		DcBItemQuota1.Text = DcBItemQuota1.GetItemText(DcBItemQuota1.SelectedItem)

		If IsNt(C_ContoQuotaAmm) = False Then
			DcBItemQuota1.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_ContoQuotaAmm)
			ImportoAmm.Focus()
		End If
	End Sub

	Private Sub DcBItemQuota1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcBItemQuota1.Enter
		If IsNt(C_ContoQuota) = True Then C_ContoQuota = 0
		On Error Resume Next
        ' Option10 puts contoreport before nomeconto; any other choice puts nomeconto first. Each
        ' form is prefixed by a four-character CONVERT of ANNO.
        If Option10.Checked = True Then
            DcBItemQuota1.Text = CaricaValore("conti", "CONVERT(nchar(4),ANNO, 112)+ ' ' + contoreport + ' ' + nomeconto", "idconto", C_ContoQuotaAmm)
        Else
            If Option11.Checked = True Then
                DcBItemQuota1.Text = CaricaValore("conti", "CONVERT(nchar(4),ANNO, 112)+ ' ' + nomeconto + ' ' + contoreport", "idconto", C_ContoQuotaAmm)
            Else
                DcBItemQuota1.Text = CaricaValore("conti", "CONVERT(nchar(4),ANNO, 112)+ ' ' + nomeconto + ' ' + contoreport", "idconto", C_ContoQuotaAmm)
            End If
        End If
        With DcBItemQuota1
            ' Selecting the full text on entering the combo lets the user type over it.
            DcBItemQuota1.Select(0, Len(DcBItemQuota1.Text))
        End With

	End Sub
End Class
