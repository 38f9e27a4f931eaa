''' <summary>
''' A form that assigns an account group to each row of IvaTabellaContiUtili. The grid lists the
''' rows with their account names. Double-clicking a row loads its Id, description and group into
''' the fields. Choosing an account in the combo then writes it through an ADODB recordset opened on
''' that Id, reloads the grid and clears the fields. C_Autonumber and C_Conto carry the chosen row
''' and account between Visualizza, Salvataggio and Azzera. PosStart2 and PosDgv2 carry the scroll
''' and selection into Ridimensiona.
''' </summary>
Friend Class BaseTabellaContiUtiliIva
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reused by Ridimensiona, which replaces it with a new command on each reload.
    ''' </summary>
    Dim Command As New SqlClient.SqlCommand
    Dim StringaExportDataGrid2 As String

    ''' <summary>
    ''' IdGruppo of the chosen account, set from the combo or from a grid row and reset to 0 by
    ''' Azzera.
    ''' </summary>
    Dim C_Conto As Double
    Dim C_tipoanagrafica As Double
    ''' <summary>
    ''' Id of the table row being edited, taken from the hidden first grid column.
    ''' </summary>
    Dim C_Autonumber As Double
    ''' <summary>
    ''' Index of the first visible grid row, captured by Visualizza so Ridimensiona can scroll back
    ''' to it after a save.
    ''' </summary>
    Dim PosStart2 As Double
    Dim PosDgv2 As Double
    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    ''' <summary>
    ''' Validates the loaded row, then writes only IdGruppo and IdConto. The description is never
    ''' written. Failures set the shared Errore flag. Errors raised before the On Error line go back
    ''' to the caller.
    ''' </summary>
    Private Sub Salvataggio()
        If IsNt(C_Conto) Then
            MsgBox(S_MancaConto())
            Errore = True
            Exit Sub
        End If

        If IsNt(C_Autonumber) Then
            Errore = True
            Exit Sub
        End If

        If IsNt(Descrizione.Text) Then
            MsgBox(S_NonCompleto())
            Errore = True
            Exit Sub
        End If

        Id_Tipo = 0

        ' The keyset cursor and the pessimistic lock give an updatable recordset, which
        ' the Fields assignments and Update below need.
        If rrcd1.State <> ADODB.ObjectStateEnum.adStateClosed Then
            ' A recordset left in edit mode raises an error on Close, so any pending edit is
            ' dropped first.
            If rrcd1.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd1.CancelUpdate()
            rrcd1.Close()
        End If
        rrcd1.Open("Select * from IvaTabellaContiUtili  where Id = " & C_Autonumber, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        rrcd1.Fields("IdGruppo").Value = C_Conto
        ' IdConto is cleared, so each row keeps only the group-level account.
        rrcd1.Fields("IdConto").Value = 0

        rrcd1.Update()
        rrcd1.Close()
        ' Error skipping starts here, so it covers only the grid reload and not the write above.
        On Error Resume Next

        ' Reloading the grid makes the saved account show in the Conto column. The row is saved,
        ' so an error skipped while reloading is cleared and not taken for a failed save.
        Ridimensiona()
        Err.Clear()

        Exit Sub
    End Sub

    ''' <summary>
    ''' Saves only when a row has been loaded, then clears the fields so the next choice cannot
    ''' overwrite the same row.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Errore = False
        If IsNt(Descrizione.Text) Then Exit Sub

        Salvataggio()

        Azzera()
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        C_Autonumber = 0

        Azzera()

        Descrizione.Focus()
    End Sub
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub DataCombo3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo3.Enter

        With DataCombo3
            ' Selecting all the text on entry makes typing replace the account name instead of
            ' appending to it.
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub DataCombo3_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DataCombo3.SelectionChangeCommitted
        If DataCombo3.SelectedValue Is Nothing Then Exit Sub
        ' Errors are skipped from here on, so a failure inside Salvataggio is read back from Err
        ' below.
        On Error Resume Next
        C_Conto = DataCombo3.SelectedValue
        DataCombo3.Text = DataCombo3.GetItemText(DataCombo3.SelectedItem)
    
        ' Descrizione is filled only by Visualizza, so with no row loaded a choice just stores
        ' C_Conto without saving.
        If IsNt(Descrizione.Text) Then Exit Sub
        ' Cleared so that an error from converting SelectedValue is not reported as a failed save.
        Err.Clear()
        Salvataggio()
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If

        Azzera()
    End Sub

    Private Sub DataGrid2_DoubleClick(sender As Object, e As EventArgs) Handles DataGrid2.DoubleClick

        Visualizza()
    End Sub

    Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter

        With Descrizione
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub DataCombo3_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo3.KeyPress
        ' Enter (13) or Tab (9) moves to the save button, but only once an account has been
        ' chosen.
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            If IsNt(C_Conto) Then Exit Sub

            Command2.Focus()
        End If

    End Sub

    Private Sub DataGrid2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid2.KeyUp
        On Error Resume Next

        If DataGrid2 Is Nothing Then Exit Sub

        If eventArgs.KeyCode = Keys.F12 Then

        End If

    End Sub

    Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
        ' Enter or Tab jumps to the account combo. A key code of 0 is marked handled so the box
        ' ignores it.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Or KeyAscii = 9 Then
            DataCombo3.Focus()
        End If

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub BaseTabellaContiUtiliIva_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' The description is shown but never typed in, so rows can only be picked from the grid.
        Descrizione.Enabled = False
        Descrizione.ReadOnly = CBool(1)
        Descrizione.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)

        ' Only groups with IdMacro 1 or 2 can be chosen, and this is the same filter that the F8
        ' search keeps.
        CaricaCB(DataCombo3, "SELECT IdGruppo, Dettagli as NomeConto FROM Gruppicoge  where  IdMacro between 1 and 2 order by nomeconto", "NomeConto", "idGruppo")

        Ridimensiona()

        Azzera()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the database and restores the scroll and selection captured by
    ''' Visualizza.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next


        sql = "SELECT "
        sql += vbCrLf + " T.Id"
        sql += vbCrLf + " ,T.Description as Descrizione "
        sql += vbCrLf + " ,G.Dettagli as Conto "
        sql += vbCrLf + " ,T.IdGruppo "
        sql += vbCrLf + " ,G.idgruppo "
        sql += vbCrLf + " FROM "
        sql += vbCrLf + " IvaTabellaContiUtili AS T  "
        ' The left join keeps rows that have no account yet, with an empty Conto column.
        sql += vbCrLf + " left join gruppicoge G on T.IdGruppo = G.idgruppo "
        sql += vbCrLf + " order by T.Description"


        Apri_Cs()
        Dim dts As New DataTable
        Dim dtsBS As BindingSource

        Command = cs.CreateCommand
        Command.CommandText = sql
        StringaExportDataGrid2 = Command.CommandText
        dts.Clear()
        dts.Load(Command.ExecuteReader)
        Command.Dispose()
        DataGrid2.InitializeLifetimeService()

        dtsBS = New BindingSource(dts, Nothing)
        DataGrid2.ReadOnly = False
        DataGrid2.DataSource = dtsBS


        If DataGrid2.DataSource IsNot Nothing Then
            For Each dgvc As DataGridViewColumn In DataGrid2.Columns
                dgvc.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(dgvc.HeaderCell)
                dgvc.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2, System.Drawing.GraphicsUnit.Pixel)
            Next
        End If

        DataGrid2.RowTemplate.Height = 19

        cs.Close()

        ' Cells stay read-only, because edits go through the combo and the save, not through the
        ' grid.
        DataGrid2.ReadOnly = True

        ' The column indexes follow the select list order Id, Descrizione, Conto, IdGruppo,
        ' idgruppo. Adding a field earlier in the query would shift which columns are hidden and
        ' sized.
        DataGrid2.Columns(0).Visible = False
        DataGrid2.Columns(1).Width = 130
        DataGrid2.Columns(2).Width = 350
        For i = 3 To DataGrid2.Columns.Count - 1
            DataGrid2.Columns(i).Visible = False
        Next

        For i = 0 To DataGrid2.Columns.Count - 1
            DataGrid2.Columns(i).ReadOnly = True
        Next

        ' For example, with PosStart2 = 10 and PosDgv2 = 12 the grid scrolls to row 10 and selects
        ' row 12. Errors are skipped in case a saved index no longer exists after the reload.
        On Error Resume Next

        If IsNt(PosDgv2) = False Then
            DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2
            DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid2.Rows(0).Selected = False
            DataGrid2.Rows(PosDgv2).Selected = True
        End If

    End Sub

    Private Sub Azzera()
        ' Zeroing both ids keeps a later combo choice from saving into the previously loaded row.
        C_Autonumber = 0
        C_Conto = 0

        Descrizione.Enabled = False
        Descrizione.ReadOnly = CBool(1)
        Descrizione.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)

        Descrizione.Text = ""
        DataCombo3.Text = ""

    End Sub

    Private Sub Visualizza()
        If IsNt(DataGrid2.RowCount) Then Exit Sub
        On Error Resume Next
        ' Positions are stored before loading the row so the reload after a save returns the user
        ' to the same place.
        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = DataGrid2.CurrentRow.Index

        With DataGrid2.Rows(DataGrid2.CurrentRow.Index)
            C_Autonumber = .Cells("id").Value
            Descrizione.Text = .Cells("descrizione").Value
            C_Conto = .Cells("idGruppo").Value
        End With

        ' The account name is looked up again in Gruppicoge by C_Conto rather than taken from the
        ' grid's Conto column.
        DataCombo3.Text = CaricaValore("Gruppicoge", "Dettagli", "idGruppo", C_Conto)
        DataCombo3.Focus()
    End Sub

    
    Private Sub BaseTabellaContiUtiliIva_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Back_Form()
    End Sub

    Private Sub DataCombo3_KeyUp(sender As Object, e As KeyEventArgs) Handles DataCombo3.KeyUp
        ' F8 without Shift narrows the list to groups whose Dettagli or budgetitem contains the
        ' typed text. Typing "cas" and pressing F8 lists every matching group within IdMacro 1 to
        ' 2.
        If e.KeyCode = Keys.F8 And (e.Shift = False) Then
            sql = "Select idgruppo,  Dettagli as nomeconto from gruppicoge where  (IdMacro between 1 And 2) AND "
            sql += vbCrLf + "( Dettagli like '%" & Controlla_Likestringa(DataCombo3.Text) & "%' "
            sql += vbCrLf + " or  budgetitem like '%" & Controlla_Likestringa(DataCombo3.Text) & "%' )"
            sql += vbCrLf + "  order by NomeConto "
            CaricaCB(DataCombo3, sql, "NomeConto", "idGruppo")


            ' After the list is reloaded, the text is reset to the name of the current C_Conto and
            ' selected so the next keystroke replaces it.
            DataCombo3.Text = CaricaValore("gruppicoge", "Dettagli", "idgruppo", C_Conto)
            With DataCombo3
                .Select(0, Len(.Text))
            End With
        End If
    End Sub

End Class
