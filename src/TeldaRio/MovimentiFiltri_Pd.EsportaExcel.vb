' Event handlers for a form that filters ledger movements into two grids, resets the filters,
' exports a grid to Excel and opens the chosen transaction in another form. The combo boxes write
' the chosen ids into shared filter variables (C_gruppoMastro, C_Progetto, C_Conto, C_Fornitore)
' and call VisualizzaFiltri. Focus moves along a set order: group, then project, then budget item.
' F8 in a combo reloads its list through CaricaCB with a LIKE query on the typed text, and Delete
' clears that filter. Before LoadForm opens another form and this one hides, the handlers store
' the row's transaction number and site in N_transizione and Sede_Passaggio, and its scroll
' position in PosStart1/PosDgv1.
Option Strict Off
Option Explicit On
#Region "Imports"
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System.Data
Imports System.Runtime.InteropServices.Marshal
Imports System.Management
Imports System.ComponentModel

#End Region
Partial Friend Class MovimentiFiltri_Pd
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the filter variables, check boxes and text fields, then puts back whichever of
    ''' Id_conto, Id_Progetto and Id_Fornitore pass the IsNt test, so the form returns to the filter
    ''' it was opened with rather than to no filter at all.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        C_Progetto = 0
        Pagato_locale = 0
        Ricevuto_locale = 0
        Saldo_locale = 0
        C_Valuta = 0
        C_gruppoMastro = 0
        C_Conto = 0
        C_tipo = 0
        C_Fornitore = 0
        C_Progetto = Nothing
        C_Valuta = Nothing
        C_gruppoMastro = Nothing

        C_Fornitore = Nothing

        SVal = Nothing
        Me.Check5.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.Check6.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Unchecked

        Me.Text1.Text = ""
        Me.N_Fine.Text = ""
        Me.N_Inizio.Text = ""
        Me.AvereRendiconto.Text = ""

        ' These restores run after the clearing above, so a preset id survives the reset.
        If Not IsNt(Id_conto) Then
            C_Conto = Id_conto
        End If
        If Not IsNt(Id_Progetto) Then
            C_Progetto = Id_Progetto
        End If
        If Not IsNt(Id_Fornitore) Then
            C_Fornitore = Id_Fornitore
        End If


        ' The filter display is refreshed before the grids are emptied below.
        VisualizzaFiltri()

        Dim t As New DataTable
        t.Clear()

        DataGrid1.InitializeLifetimeService()
        DataGrid1.ReadOnly = False

        DataGrid2.InitializeLifetimeService()
        DataGrid2.ReadOnly = False

        ' One BindingSource over an empty table is bound to both grids, so both show no rows until
        ' the next search; ReadOnly is lifted during the rebind and set again afterwards.
        Dim source As New BindingSource(t, Nothing)
        DataGrid1.DataSource = source
        DataGrid2.DataSource = source

        DataGrid1.ReadOnly = True
        DataGrid2.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Saves the scroll position and current row, then copies the row's numerotransazione and
    ''' idsede into shared variables before Sm_Conti is loaded and this form hides; a row that fails
    ''' the IsNt test on its transaction number opens nothing.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        If IsNt(DataGrid1.Rows.Count) Then
            Exit Sub
        End If
        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value) Then
            Exit Sub
        End If
        N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
        Sede_Passaggio = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value

        On Error Resume Next
        LoadForm("Sm_Conti", True)
        Me.Hide()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Check13 picks the grid: checked exports DataGrid2 with an 80000-row limit, otherwise
    ''' DataGrid1 with a 65000-row limit. Either way the grid is opened into ExpForm.xlsx in
    ''' NomeFolderTemp and copied through the clipboard. The sheet is then saved by SalvaXls under
    ''' this form's name.
    ''' </summary>
    Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
        On Error GoTo Errore
        Dim NomeCampo, NomeF As String
        If Check13.CheckState = System.Windows.Forms.CheckState.Checked Then
            If IsNt(StringaExportDataGrid2) Then Exit Sub
            If DataGrid2 Is Nothing Then Exit Sub
            If DataGrid2.RowCount > 80000 Then
                MsgBox("Rows exceed max allowed by excel, please apply some filters")
                Exit Sub
            End If


            NomeF = NomeFolderTemp & "\" & "ExpForm.xlsx"
            GetExcel(NomeF)

            ' Excel is made visible before the sheet is focused and pasted into, so the user
            ' watches the export fill in.
            MyXl.Application.Visible = True
            NomeF = "ExpForm"
            FocusSheet(NomeF)

            ' copy the results and paste them into the Excel worksheet that is opened at run time
            DataGrid2.SelectAll()
            ' Every cell was selected first, so the clipboard object holds the whole grid; if
            ' there is nothing to copy the handler leaves before touching the sheet.
            Dim contenuto As DataObject = DataGrid2.GetClipboardContent()
            If contenuto Is Nothing Then Exit Sub
            Clipboard.SetDataObject(contenuto)
            xlSheet.Range("A1").Activate()
            xlSheet.Paste()
            xlSheet.Cells.Select()

            ' change rows height to 20 pixel
            xlSheet.Cells.RowHeight = 14.4 '20 is in pixel, but xl uses points size.
            ' The AutoFit calls run after the fixed row height, so rows end up sized to their
            ' contents.
            xlSheet.Cells.EntireColumn.AutoFit()
            xlSheet.Cells.EntireRow.AutoFit()
            ' Column A is deleted and the rest shift left, so the sheet's first column becomes the
            ' second pasted column.
            xlSheet.Columns("A:A").Select
            MyXl.Selection.Delete(Shift:=Microsoft.Office.Interop.Excel.XlDirection.xlToLeft)

        Else

            If DataGrid1 Is Nothing Then
                MsgBox("Error - Datagrid is Nothing")
                Exit Sub
            End If

            If IsNt(StringaExportDataGrid1) Then Exit Sub

            ' Same steps as the DataGrid2 branch, with a lower row limit.
            If DataGrid1.RowCount > 65000 Then
                MsgBox("Rows exceed max allowed by excel, please apply some filters")
                Exit Sub
            End If

            NomeF = NomeFolderTemp & "\" & "ExpForm.xlsx"
            GetExcel(NomeF)

            MyXl.Application.Visible = True
            NomeF = "ExpForm"
            FocusSheet(NomeF)

            ' copy the results and paste them into the Excel worksheet that is opened at run time
            DataGrid1.SelectAll()
            Dim contenuto As DataObject = DataGrid1.GetClipboardContent()
            If contenuto Is Nothing Then Exit Sub
            Clipboard.SetDataObject(contenuto)
            xlSheet.Range("A1").Activate()
            xlSheet.Paste()
            xlSheet.Cells.Select()


            ' change rows height to 20 pixel
            xlSheet.Cells.RowHeight = 14.4 '20 is in pixel, but xl uses points size.
            xlSheet.Cells.EntireColumn.AutoFit()
            xlSheet.Cells.EntireRow.AutoFit()
            xlSheet.Columns("A:A").Select
            MyXl.Selection.Delete(Shift:=Microsoft.Office.Interop.Excel.XlDirection.xlToLeft)

        End If
        ' Both branches meet here, so the save runs after either export.
        NomeCampo = Me.Name
        SalvaXls(NomeCampo)

        Exit Sub
' Shows the error text, then Resume Next continues at the statement after the failing one, so the
' later export and save steps still run.
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Reloads the budget items through CaricaBItem on entry, then selects all the text so typing
    ''' replaces it.
    ''' </summary>
    Private Sub DataBItem_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataBItem.Enter
        CaricaBItem()
        With DataBItem
            .Select(0, Len(.Text))
        End With
    End Sub


    ''' <summary>
    ''' Stores the chosen budget item's value in C_Conto and shows its display text before
    ''' refreshing the filters.
    ''' </summary>
    Private Sub DataBItem_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DataBItem.SelectionChangeCommitted
        If DataBItem.SelectedValue Is Nothing Then Exit Sub
        C_Conto = DataBItem.SelectedValue
        DataBItem.Text = DataBItem.GetItemText(DataBItem.SelectedItem)
        VisualizzaFiltri()
    End Sub

    Private Sub DataBItem_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataBItem.KeyPress
        If Asc(e.KeyChar) = 13 Then
            VisualizzaFiltri()
        End If
    End Sub

    Private Sub DataBItem_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataBItem.KeyUp
        ' Delete without Shift clears only the budget-item filter (C_Conto = 0).
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete And eventArgs.Shift = 0 Then
            C_Conto = 0
            VisualizzaFiltri()
        End If

    End Sub


    ''' <summary>
    ''' Delete clears the project filter. F8 reloads the project list with titles that contain the
    ''' typed text.
    ''' </summary>
    Private Sub DataCombo1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataCombo1.KeyUp

        On Error Resume Next
        If e.KeyCode = System.Windows.Forms.Keys.Delete And e.Shift = False Then
            C_Progetto = 0
            VisualizzaFiltri()

        End If
        If e.KeyCode = System.Windows.Forms.Keys.F8 And e.Shift = False Then
            sql = "SELECT  "

            sql = sql & vbCrLf & " Id, Ttitolobreve"
            sql = sql & vbCrLf & " From Progetti "
            sql = sql & vbCrLf & " ORDER BY titolobreve "

            sql = "SELECT  TitoloBreve,ID "
            sql = sql & vbCrLf & " From progetti "
            sql = sql & vbCrLf & " where "

            ' The typed text goes through Controlla_Likestringa and is wrapped in % on both sides,
            ' so typing "Rio" lists every title that has "Rio" anywhere in it.
            sql = sql & vbCrLf & " (Titolobreve like '%" & Controlla_Likestringa(DataCombo1.Text) & "%' )"


            sql = sql & vbCrLf & " ORDER BY TitoloBreve"

            ' TitoloBreve is the display column and ID the value that SelectionChangeCommitted
            ' reads.
            CaricaCB(DataCombo1, sql, "TitoloBreve", "ID")

            VisualizzaFiltri()
        End If
    End Sub

    ''' <summary>
    ''' A chosen project sets C_Progetto, then reloads the budget items (CaricaBItem) and moves
    ''' focus there, so the item list follows the project.
    ''' </summary>
    Private Sub DataCombo1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DataCombo1.SelectionChangeCommitted
        If DataCombo1.SelectedValue Is Nothing Then Exit Sub

        C_Progetto = DataCombo1.SelectedValue

        DataCombo1.Text = DataCombo1.GetItemText(DataCombo1.SelectedItem)
        CaricaBItem()
        DataBItem.Focus()
    End Sub

    Private Sub DataCombo1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo1.KeyPress
        If Asc(e.KeyChar) = 13 Then
            DataBItem.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Stores the contact id, then replaces the combo text with nomesocietà read back for
    ''' C_Fornitore through CaricaValore.
    ''' </summary>
    Private Sub DataContatti_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DataContatti.SelectionChangeCommitted
        If DataContatti.SelectedValue Is Nothing Then Exit Sub
        C_Fornitore = DataContatti.SelectedValue
        DataContatti.Text = DataContatti.GetItemText(DataContatti.SelectedItem)
        DataContatti.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Fornitore)
        VisualizzaFiltri()

    End Sub
    ''' <summary>
    ''' On entry, reloads the contact list and refreshes the filters, then shows the name of the
    ''' current C_Fornitore, all selected for overtyping.
    ''' </summary>
    Private Sub DataContatti_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataContatti.Enter
        CaricaIdFornitori()

        VisualizzaFiltri()
        DataContatti.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Fornitore)
        With DataContatti
            .Select(0, Len(.Text))

        End With
    End Sub
    Private Sub DataContatti_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataContatti.KeyPress
        If Asc(e.KeyChar) = 13 Then
            VisualizzaFiltri()
        End If
    End Sub

    Private Sub DataContatti_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataContatti.KeyUp
        On Error Resume Next
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then
            sql = "SELECT  "

            sql = sql & vbCrLf & " C.IdContatto, "
            sql = sql & vbCrLf & "   NomeSocietà   As nomesocietà "


            sql = sql & vbCrLf & " From contatti C "
            ' The base query has no "where" yet, so InStr returns 0 and " where " is appended; the
            ' " and " branch applies only if the text already held one.
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else

                    sql = sql & vbCrLf & " and "
            End Select

            sql = sql & vbCrLf & " (nomesocietà like '%" & Controlla_Likestringa((DataContatti.Text)) & "%'  )"

            ' When a registry type C_tipo is set, the list is narrowed to contacts of that
            ' IdTipoAnagrafica.
            If Not IsNt(C_tipo) Then
                sql = sql & vbCrLf & " and IdTipoAnagrafica =  " & C_tipo
            End If


            sql = sql & vbCrLf & " ORDER BY NomeSocietà "

            CaricaCB(DataContatti, sql, "nomesocietà", "IdContatto")

            VisualizzaFiltri()

            With DataContatti
                .Select(0, Len(.Text))
            End With
        End If
        ' Unlike the other combos, Backspace as well as Delete, with any Shift state, clears
        ' C_Fornitore and refreshes.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Back Or eventArgs.KeyCode = System.Windows.Forms.Keys.Delete Then
            C_Fornitore = 0
            VisualizzaFiltri()
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen group in C_gruppoMastro, refreshes, and moves focus on to the project
    ''' combo.
    ''' </summary>
    Private Sub DataConti_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DataConti.SelectionChangeCommitted
        If DataConti.SelectedValue Is Nothing Then Exit Sub
        C_gruppoMastro = DataConti.SelectedValue
        DataConti.Text = DataConti.GetItemText(DataConti.SelectedItem)
        VisualizzaFiltri()
        DataCombo1.Focus()
    End Sub
    Private Sub DataConti_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataConti.Enter

        VisualizzaFiltri()

        With DataConti
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub DataConti_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataConti.KeyPress
        If Asc(e.KeyChar) = 13 Then
            VisualizzaFiltri()
            DataCombo1.Focus()
        End If
    End Sub

    Private Sub DataConti_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataConti.KeyUp
        On Error Resume Next
        ' Delete clears the group filter and reloads the budget items instead of refreshing the
        ' filters.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete And eventArgs.Shift = 0 Then
            C_gruppoMastro = 0
            CaricaBItem()
        End If
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then
            ' The base query already contains "where", so InStr is non-zero and " and (" is
            ' appended; the bracket closes after the budgetitem test. Typing "Rio" then gives
            ' "where not number1 =0 and ( Dettagli like '%Rio%' or budgetitem like '%Rio%' )", so
            ' the OR stays inside the number1 condition.
            sql = "Select idgruppo, budgetitem +'  '+ Dettagli as nomeconto from gruppicoge where not number1 =0 "
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else

                    sql = sql & vbCrLf & " and ("
            End Select

            sql = sql & vbCrLf & " Dettagli like '%" & Controlla_Likestringa((DataConti.Text)) & "%' "
            sql = sql & vbCrLf & " or  budgetitem like '%" & Controlla_Likestringa((DataConti.Text)) & "%' )"
            sql = sql & vbCrLf & "  order by budgetitem +'  '+ Dettagli "


            CaricaCB(DataConti, sql, "nomeconto", "idgruppo")

            On Error Resume Next
            ' After the reload the text is read back for the current C_gruppoMastro, with Dettagli
            ' before budgetitem, the reverse of the list's order.
            DataConti.Text = CaricaValore("gruppicoge", "dettagli + ' ' + budgetitem", "idgruppo", C_gruppoMastro)
            With DataConti
                .Select(0, Len(.Text))
            End With
        End If
    End Sub

    Private Sub DataFine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataFine.Enter
        With DataFine
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' On Enter, an empty field is left alone; otherwise Formatta_data rewrites S in place and sets
    ''' Ok. An invalid date empties the field, and a valid one is written back with focus moved to
    ''' Command2.
    ''' </summary>
    Private Sub Datafine_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataFine.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim S As String
        Dim Ok As Boolean
        If KeyAscii = 13 Then
            If IsNt(Me.DataFine.Text) Then
                Exit Sub
            End If
            S = DataFine.Text
            Formatta_data(S, Ok)
            If Not Ok Then
                Me.DataFine.Text = ""
            Else
                Me.DataFine.Text = S
                Me.Command2.Focus()
            End If

            On Error Resume Next
        End If
        ' The key is handed back as it was; it is marked handled only when KeyAscii is 0.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub DataGrid1_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGrid1.ColumnHeaderMouseClick
    End Sub


    ''' <summary>
    ''' Works only when NomeContabilità is "partitadoppia", and ignores rows with a negative
    ''' transaction number. A row without SezIva goes to Correggi_Contabilità. A VAT row is
    ''' date-checked, then opens I_IvaCorrispettiviCor for type "C" or M_Iva otherwise.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick


        On Error Resume Next
        Me.Cursor = System.Windows.Forms.Cursors.Default

        If LCase(NomeContabilità) <> "partitadoppia" Then Exit Sub
        If IsNt(DataGrid1.Rows.Count) Then
            Exit Sub
        End If
        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        C_rig = PosDgv1
        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value) Then
            Exit Sub
        End If
        If DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value < 0 Then
            Exit Sub
        End If
        N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
        Sede_Passaggio = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value

        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("SezIva").Value) Then
            ' Errore is reset before the call, so only an error flagged during
            ' Correggi_Contabilità stops the hide; Ripeti is set around the call and cleared on
            ' error.
            Errore = False
            Ripeti = True
            Correggi_Contabilità()
            If Errore Then
                Ripeti = False
                Exit Sub
            End If
            Me.Hide()
        Else
            N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value
            If IsNt(Sede_Passaggio) Or IsNt(N_transizione) Then Exit Sub
            C_Sezionale_Iva = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("SezIva").Value
            C_TipoIva = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("TipoIva").Value
            Data_fattura = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("DataFattura").Value

            ' C_fattura is the entry's register number, read from the row's line (the grid does
            ' not show it), as Iva_Visualizza takes it from its own row.
            C_fattura = CaricaValore("partitadoppia", "NumeroFattura", "IDTransazione", DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IDTransazione").Value)
            ' All five values must pass the IsNt test, or the row opens nothing.
            If Not IsNt(C_Sezionale_Iva) And Not IsNt(C_TipoIva) And Not IsNt(C_fattura) And Not IsNt(Sede_Passaggio) And Not IsNt(N_transizione) Then

                ' Two checks in turn: ControllaDate first, then the invoice date must be strictly
                ' later than F_DataIvaDef for this register and VAT type. An invoice dated the
                ' same day as the definitive print is therefore rejected too, and the form closes.
                If Not ControllaDate(Data_fattura) Then
                    MsgBox("Data inferiore alla data stampata in definitivo! ", MsgBoxStyle.Critical)
                    Close()
                    Exit Sub

                Else
                    If Data_fattura > F_DataIvaDef(C_Sezionale_Iva, C_TipoIva) Then
                        ' ok
                    Else
                        MsgBox("Data inferiore alla data stampata in definitivo! ", MsgBoxStyle.Critical)
                        Close()
                        Exit Sub

                    End If
                End If
            Else
                Exit Sub
            End If


            If C_TipoIva = "C" Then

                LoadForm("I_IvaCorrispettiviCor", True)
                Me.Hide()

            Else


                Ripeti = True
                ' CreaTemp, CreaTempLgg and CaricaTempPn run in this order before M_Iva is loaded,
                ' and the cursor shows AppStarting while it loads.
                CreaTemp()

                Sede_Passaggio = Sede_Passaggio

                CreaTempLgg()

                CaricaTempPn()
                Me.Cursor = System.Windows.Forms.Cursors.AppStarting
                LoadForm("M_Iva", True)

                Me.Hide()

            End If

        End If
    End Sub
    ''' <summary>
    ''' Handles clicks in the "spunta" column only (any letter case) and ignores header clicks
    ''' (RowIndex &lt; 0). The tick value from ControllaCheckCell is written for the current row's
    ''' idtransazione, and the grid is resized. The saved scroll position and row selection are then
    ''' put back.
    ''' </summary>
    Private Sub DataGrid1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGrid1.CellMouseClick
        ' Aggiorna Spunta
        On Error Resume Next
        Dim NomeColonna As String
        Dim ValoreSpunta As Integer

        If DataGrid1 Is Nothing Then Exit Sub
        If IsNt(DataGrid1.Rows.Count) Then
            Exit Sub
        End If
        NomeColonna = DataGrid1.Columns(e.ColumnIndex).Name


        If LCase(NomeColonna) <> "spunta" Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub
        ValoreSpunta = ControllaCheckCell(DataGrid1, e.ColumnIndex)
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        ' The table name is NomeContabilità, so the update goes to whichever ledger table the form
        ' is showing.
        sql = "update " & NomeContabilità & " set Spunta= " & ValoreSpunta

        sql = sql & vbCrLf & " where  idtransazione=" & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idtransazione").Value
        EseguiSqlComm(sql)
        On Error Resume Next
        Ridimensiona()
        On Error Resume Next
        ' Clears the selection on row 0 and on the first visible row, then scrolls back to
        ' PosStart1 and reselects PosDgv1, so the clicked row stays highlighted where it was.
        DataGrid1.Rows(0).Selected = False
        If Not IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If
    End Sub

End Class
