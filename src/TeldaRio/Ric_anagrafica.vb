' Searches the contatti table and shows the matches in DataGrid1. Each filter change calls
' Ridimensiona: picking a type or state in the combos, pressing Enter in Nome or PIva, clicking
' Check2, or the reset button. Ridimensiona rebuilds the SQL from the fields C_Tipoanagrafica and
' C_Stato plus the two text boxes, keeping the text in the shared VariabiliComuni.sql.
' Double-clicking a row stores its id in VariabiliComuni.Id_Fornitore, opens the "anagrafica" form
' and hides this one. The scroll and selection positions saved at that moment are restored on the
' next reload, and closing hands control back through TreatForms.Back_Form.
Option Strict Off
Option Explicit On


Partial Friend Class Ric_anagrafica
    Inherits System.Windows.Forms.Form
    Dim Command As New SqlClient.SqlCommand
    ''' <summary>
    ''' Row index of the row double-clicked last; Ridimensiona reselects it after rebinding.
    ''' </summary>
    Dim PosDgv1 As Integer
    ''' <summary>
    ''' Index of the first visible row at the double-click; Ridimensiona scrolls back to it.
    ''' </summary>
    Dim PosStart1 As Integer
    ''' <summary>
    ''' Receives the command text of the last query run by Ridimensiona.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    ''' <summary>
    ''' State and type filter ids; both are set back to 0 when their filter is cleared.
    ''' </summary>
    Dim C_Stato As Integer
    Dim C_Tipoanagrafica As Integer
    Private StatusStrip1 As New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' Opens the detail form for the id already held in VariabiliComuni.Id_Fornitore, only when
    ''' IsNothing.IsNt on that id is false.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If Not IsNothing.IsNt(VariabiliComuni.Id_Fornitore) Then
            Me.Cursor = System.Windows.Forms.Cursors.AppStarting

            Dim apro As String = "anagrafica"
            TreatForms.LoadForm(apro, True)
            Me.Hide()

            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Sets both shared ids to 0 before loading the detail form, so it is opened with ids of 0
    ''' rather than the last chosen contact.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        VariabiliComuni.Id_Fornitore = 0
        VariabiliComuni.Id_Cliente = 0
        Dim apro As String = "anagrafica"
        TreatForms.LoadForm(apro, True)
        Me.Hide() 'diceva UnLoad Me
    End Sub

    ''' <summary>
    ''' Clears every filter, both the visible texts and the stored ids, then reruns the search so
    ''' the grid shows the unfiltered list.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting

        DataCombo1.Text = ""
        DataCombo2.Text = ""
        PIva.Text = ""
        C_Stato = 0
        C_Tipoanagrafica = 0
        Nome.Text = ""
        Ridimensiona()
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Nome.Focus()
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Stores the chosen type id as the filter and writes the display text back explicitly before
    ''' the query is rebuilt.
    ''' </summary>
    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo1.SelectionChangeCommitted
        If DataCombo1.SelectedValue Is Nothing Then Exit Sub
        C_Tipoanagrafica = DataCombo1.SelectedValue
        DataCombo1.Text = DataCombo1.GetItemText(DataCombo1.SelectedItem)
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting

        Ridimensiona()
        Nome.Focus()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Selects the whole text on entry so typing replaces it instead of appending.
    ''' </summary>
    Private Sub DataCombo1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo1.Enter
        DataCombo1.Select(0, Len(DataCombo1.Text))
    End Sub

    Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo2.SelectionChangeCommitted
        If DataCombo2.SelectedValue Is Nothing Then Exit Sub
        C_Stato = DataCombo2.SelectedValue
        DataCombo2.Text = DataCombo2.GetItemText(DataCombo2.SelectedItem)
        Ridimensiona()
    End Sub

    ''' <summary>
    ''' Saves the scroll and row positions first, so the grid can return to the same place when
    ''' Ridimensiona reloads it later.
    ''' </summary>
    Private Sub DataGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        If IsNothing.IsNt(DataGrid1.Rows.Count) Then Exit Sub
        ' From here, a failing line is skipped and the next one runs, for example when no row is
        ' current.
        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        If Not IsNothing.IsNt((DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value)) Then
            VariabiliComuni.Id_Fornitore = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value
        End If
        If Not IsNothing.IsNt((DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value)) Then
            Me.Cursor = System.Windows.Forms.Cursors.AppStarting
            VariabiliComuni.Id_Fornitore = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value
            Dim apro As String = "anagrafica"
            TreatForms.LoadForm(apro, True)
            Me.Hide() 'diceva UnLoad Me
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Close_rrcd runs first, then the grid is filled before the combos, so the first load uses the
    ''' initial values of C_Tipoanagrafica and C_Stato.
    ''' </summary>
    Private Sub Ric_anagrafica_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ModuliUniversali.Close_rrcd()
        Ridimensiona()

        CaricaValoriControlli.CaricaCB(DataCombo1, "SELECT TipoAnagrafica.IdTipoAnagrafica, TipoAnagrafica.TipoAnagrafe From TipoAnagrafica ORDER BY TipoAnagrafica.TipoAnagrafe", "TipoAnagrafe", "idTipoAnagrafica")

        ' If loading the states combo fails, the error is ignored and the form still opens.
        On Error Resume Next
        CaricaValoriControlli.CaricaCB(DataCombo2, "SELECT * FROM stati order by descstato", "descstato", "idstato")
        On Error Resume Next

        On Error Resume Next
    End Sub

    ''' <summary>
    ''' Returns to the previous form whenever this one closes.
    ''' </summary>
    Private Sub Ric_anagrafica_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        TreatForms.Back_Form()

    End Sub

    ''' <summary>
    ''' Builds the query text clause by clause, runs it, binds the result to DataGrid1 and restores
    ''' the saved position.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next
        ' The column order matters: the width and visibility settings below refer to positions 0
        ' (IdContatto, hidden) through 11 (il), and 6 (idstato) is also hidden.
        VariabiliComuni.sql = "SELECT "
        VariabiliComuni.sql &= vbCrLf & " IdContatto, "
        VariabiliComuni.sql &= vbCrLf & " Tipoanagrafica.TipoAnagrafe, "
        VariabiliComuni.sql &= vbCrLf & " NomeSocietà, "
        VariabiliComuni.sql &= vbCrLf & " contatti.IdTipoAnagrafica,"
        VariabiliComuni.sql &= vbCrLf & " Codicefiscale,"
        VariabiliComuni.sql &= vbCrLf & " PartitaIva,"
        VariabiliComuni.sql &= vbCrLf & " contatti.idstato,"
        VariabiliComuni.sql &= vbCrLf & " descstato, "
        VariabiliComuni.sql &= vbCrLf & "  DataScaContr as DataEnd,"
        VariabiliComuni.sql &= vbCrLf & " Natoa,Provincianascita,il"

        ' The left join keeps contacts that have no state, while the inner join leaves out
        ' contacts whose type has no matching Tipoanagrafica row.
        VariabiliComuni.sql &= vbCrLf & " from contatti left join stati on contatti.idstato = stati.idstato  "
        VariabiliComuni.sql &= vbCrLf & " INNER JOIN  Tipoanagrafica ON Contatti.IdTipoAnagrafica =Tipoanagrafica.IdTipoAnagrafica"

        If Not (IsNothing.IsNt(C_Tipoanagrafica)) Then
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " where contatti.IdTipoAnagrafica=" & C_Tipoanagrafica

        End If
        ' Each optional filter searches the text for "where" to choose between opening the WHERE
        ' clause and chaining with AND. With a type id of 3 and Check2 checked, the text becomes
        ' "where contatti.IdTipoAnagrafica=3 and ( DataScaContr is Null)".
        If Check2.CheckState = CheckState.Checked Then
            'select case
            Select Case InStr(1, VariabiliComuni.sql, "where")
                Case 0

                    VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " where ("
                Case Else
                    VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " and ("
            End Select
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & "  DataScaContr is Null)"
        End If

        ' The parentheses keep the OR between name and e-mail from loosening the conditions joined
        ' with AND.
        If Not (IsNothing.IsNt(Nome.Text)) Then
            'select case
            Select Case InStr(1, VariabiliComuni.sql, "where")
                Case 0
                    VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " where ("
                Case Else
                    VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " and ("
            End Select
            On Error Resume Next

            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & "  NomeSocietà like '%' + @Nome + '%'"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & "  or contatti.IndirizzoPostaElettronica like '%' + @Nome + '%'"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & ")"
        End If

        ' A single text box matches as a substring of either the VAT number or the fiscal code.
        If Not (IsNothing.IsNt(PIva.Text)) Then
            'select case
            Select Case InStr(1, VariabiliComuni.sql, "where")
                Case 0
                    VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " where ("
                Case Else
                    VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " and ("
            End Select
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & "  (PartitaIva like '%' + @PIva + '%' or Codicefiscale like '%' + @PIva + '%'))"
        End If


        ' The state id is concatenated into the text as a number, not passed as a parameter.
        If Not (IsNothing.IsNt(C_Stato)) Then
            'select case
            Select Case InStr(1, VariabiliComuni.sql, "where")
                Case 0
                    VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " where "
                Case Else
                    VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " and "
            End Select
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & "  contatti.idstato =" & C_Stato
        End If
        VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " order by Tipoanagrafica.TipoAnagrafe, nomesocietà"

        ' From here an error jumps to L0, which shows the message, saves the SQL through
        ' SalvaInTxtComando and resumes at the statement after the failing one.
        On Error GoTo L0
        ModuliUniversali.Apri_Cs()
        Dim adoCom As New SqlClient.SqlCommand
        Dim tabella As New DataTable()

        adoCom = ModuliUniversali.cs.CreateCommand()
        adoCom.CommandText = VariabiliComuni.sql
        ' Parameters are added under the same conditions that added @Nome and @PIva to the text,
        ' so every placeholder in the query has a value.
        If Not (IsNothing.IsNt(Nome.Text)) Then adoCom.Parameters.AddWithValue("@Nome", Controlla_Likestringa(Nome.Text))
        If Not (IsNothing.IsNt(PIva.Text)) Then adoCom.Parameters.AddWithValue("@PIva", Controlla_Likestringa(PIva.Text))
        StringaExportDataGrid1 = adoCom.CommandText

        ' The rows are copied into an in-memory table, so the connection can be closed below while
        ' the grid stays bound.
        tabella.Clear()
        tabella.Load(adoCom.ExecuteReader())
        adoCom.Dispose()

        ' The template is made read-only before binding, so rows created by the bind are 19 px
        ' high and not editable.
        DataGrid1.InitializeLifetimeService()
        DataGrid1.ReadOnly = False
        DataGrid1.RowTemplate.ReadOnly = False
        DataGrid1.RowTemplate.Height = 19
        DataGrid1.RowTemplate.ReadOnly = True
        Dim x As BindingSource
        x = New BindingSource(tabella, Nothing)
        DataGrid1.DataSource = x
        DataGrid1.RowTemplate.ReadOnly = True

        ModuliUniversali.cs.Close()
        DataGrid1.ReadOnly = True
        ' Errors are skipped again, so a column setting that fails does not stop the ones after
        ' it.
        On Error Resume Next
        For VariabiliComuni.i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(VariabiliComuni.i).ReadOnly = True
        Next
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).ReadOnly = True
        DataGrid1.Columns(1).Width = 200
        DataGrid1.Columns(2).Width = 200
        DataGrid1.Columns(4).Width = 90
        DataGrid1.Columns(5).Width = 90
        DataGrid1.Columns(6).Visible = False
        DataGrid1.Columns(7).Width = 120
        DataGrid1.Columns(8).Width = 120
        DataGrid1.Columns(9).Width = 88
        DataGrid1.Columns(10).Width = 200
        DataGrid1.Columns(11).Width = 50
        On Error Resume Next
        ' Example: after a double-click on row 40 with row 30 at the top, the reload scrolls to
        ' row 30 and selects row 40. If the new result has fewer rows, the failing lines are
        ' skipped.
        DataGrid1.Rows(0).Selected = False
        If Not (IsNothing.IsNt(PosDgv1)) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If
        ' Keeps the normal path from running into the error handler.
        Exit Sub
L0:
        MsgBox(Err.Description)
        ModuliUniversali.SalvaInTxtComando(VariabiliComuni.sql)
        Resume Next
    End Sub



    ''' <summary>
    ''' Enter (13) reruns the search. KeyAscii is never changed, so every key, Enter included,
    ''' passes through unchanged.
    ''' </summary>
    Private Sub Nome_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Nome.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Ridimensiona()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Same as Nome: Enter in the VAT or fiscal code box reruns the search.
    ''' </summary>
    Private Sub PIva_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles PIva.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Ridimensiona()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Delete clears the type filter but does not rerun the query; the next search runs without it.
    ''' </summary>
    Private Sub DataCombo1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo1.KeyUp

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete Then
            C_Tipoanagrafica = 0
            DataCombo1.Text = ""
        Else
        End If
    End Sub
    ''' <summary>
    ''' Delete clears the state filter without refreshing the grid.
    ''' </summary>
    Private Sub DataCombo2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo2.KeyUp

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete Then
            C_Stato = 0
            DataCombo2.Text = ""
        Else
        End If
    End Sub

    ''' <summary>
    ''' F12 resets the row template, which only affects rows created after it.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid1.RowTemplate.ReadOnly = False
            DataGrid1.RowTemplate.Height = 19
            DataGrid1.RowTemplate.ReadOnly = True
            DataGrid1.RowTemplate.Height = 19
        Else
        End If
    End Sub

    ''' <summary>
    ''' Opens ExpForm.xlsx in the temp folder through GestisciExcel and copies the whole grid
    ''' through the clipboard. It pastes at A1, autofits rows and columns, deletes column A and
    ''' saves under the form name.
    ''' </summary>
    Private Sub Command8_Click(sender As Object, e As EventArgs) Handles Command8.Click
        On Error Resume Next

        GestisciExcel.GetExcel(VariabiliComuni.NomeFolderTemp & "\ExpForm.xlsx")
        MyXl.Application.Visible = True
        GestisciExcel.FocusSheet("ExpForm")
        DataGrid1.SelectAll()
        Clipboard.SetDataObject(DataGrid1.GetClipboardContent)
        xlSheet.Range("A1").Activate()

        xlSheet.Paste()

        xlSheet.Cells.Select()

        xlSheet.Cells.RowHeight = 14.4
        xlSheet.Cells.EntireColumn.AutoFit()
        xlSheet.Cells.EntireRow.AutoFit()
        xlSheet.Columns("A:A").Select()
        MyXl.Selection.Delete(Shift:=Microsoft.Office.Interop.Excel.XlDirection.xlToLeft)

        GestisciExcel.SalvaXls(Me.Name)
    End Sub

    ''' <summary>
    ''' Toggling the box turns the "DataScaContr is Null" filter on or off and reloads at once.
    ''' </summary>
    Private Sub Check2_Click(sender As Object, e As EventArgs) Handles Check2.Click
        Ridimensiona()
    End Sub


End Class
