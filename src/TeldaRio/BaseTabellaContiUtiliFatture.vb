' A form for assigning an accounting group (IdGruppo from Gruppicoge) to each row of
' TabellaContiUtiliFatture. On load, the combo is filled with every group, Ridimensiona fills the
' grid, and Azzera clears the inputs. Double-clicking a row runs Visualizza, which stores the
' row's Id, description and group in the shared fields and narrows the combo's group list by that
' Id. Choosing a group, or clicking Command2, runs Salvataggio, which writes the group, reloads
' the grid and restores its position; Azzera then clears the fields.
Imports System.Data.SqlClient

Friend Class BaseTabellaContiUtiliFatture
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Replaced by cs.CreateCommand on every grid reload and disposed once its reader has been
    ''' loaded.
    ''' </summary>
    Private Command As New SqlCommand
    ''' <summary>
    ''' Holds the text of the last query used to fill DataGrid2.
    ''' </summary>
    Dim StringaExportDataGrid2 As String
    Dim C_Conto As Double
    Dim C_tipoanagrafica As Double
    Dim C_Autonumber As Double
    ''' <summary>
    ''' PosStart2 and PosDgv2 are the scroll position and current row that Visualizza records, so
    ''' Ridimensiona can bring them back after a reload.
    ''' </summary>
    Dim PosStart2 As Double
    Dim PosDgv2 As Double
    ''' <summary>
    ''' Chooses the group filter used by Visualizza and the F8 search. It is False only for rows
    ''' with Id 1 to 4.
    ''' </summary>
    Dim Patr As Boolean = True

    ''' <summary>
    ''' Stops and sets Errore if the group, the selected row or the description is missing.
    ''' Otherwise it opens the single row by Id with a pessimistic keyset cursor and saves the
    ''' chosen group.
    ''' </summary>
    Private Sub Salvataggio()

        If IsNothing.IsNt(C_Conto) Then
            MsgBox(ModuleTraduzioni.S_MancaConto)
            Errore = True
            Exit Sub
        End If

        If IsNothing.IsNt(C_Autonumber) Then
            Errore = True
            Exit Sub
        End If

        If IsNothing.IsNt(Descrizione.Text) Then
            MsgBox(ModuleTraduzioni.S_NonCompleto)
            Errore = True
            Exit Sub
        End If

        Id_Tipo = 0
        On Error GoTo Err_P
        rrcd1.Open("Select * from TabellaContiUtiliFatture " &
              " where Id = " & C_Autonumber,
              cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        rrcd1("IdGruppo").Value = C_Conto
        ' Saving a group always resets IdConto to 0.
        rrcd1("IdConto").Value = 0


        rrcd1.Update()
        rrcd1.Close()

        ' Once the update has gone through, any error from reloading the grid is ignored.
        On Error Resume Next
        Ridimensiona()
        Exit Sub

Err_P:
        Errore = True
        MsgBox(Err.Description)
        ' Clears the error and jumps to the cleanup, which drops the pending edit and closes the
        ' recordset.
        Resume Chiudi

Chiudi:
        On Error Resume Next
        rrcd1.CancelUpdate()
        rrcd1.Close()

    End Sub

    ''' <summary>
    ''' Azzera runs even when Salvataggio set Errore, so the form is cleared either way.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Errore = False
        If IsNothing.IsNt(Descrizione.Text) Then Exit Sub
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
    '
    Private Sub DataCombo3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo3.Enter
        With DataCombo3
            .Select(0, Len(.Text))
        End With

    End Sub
    '
    Private Sub DataCombo3_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                    Handles DataCombo3.KeyPress
        ' Enter (13) or Tab (9) moves focus to the save button, but only once a group has been
        ' chosen.
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            If IsNothing.IsNt(C_Conto) Then Exit Sub
            Command2.Focus()
        End If
    End Sub
    '
    Private Sub DataCombo3_SelectionChangeCommitted(sender As Object, e As EventArgs) _
             Handles DataCombo3.SelectionChangeCommitted

        If DataCombo3.SelectedValue Is Nothing Then Exit Sub

        On Error Resume Next
        ' SelectedValue comes from the combo's idGruppo value member.
        C_Conto = DataCombo3.SelectedValue

        DataCombo3.Text = DataCombo3.GetItemText(DataCombo3.SelectedItem)

        ' With a row loaded, picking a group saves it at once, so the combo selection itself is
        ' the commit action.
        If IsNothing.IsNt(Descrizione.Text) Then Exit Sub

        Salvataggio()
        Azzera()

    End Sub

    '
    Private Sub DataGrid2_DoubleClick(sender As Object, e As EventArgs) Handles DataGrid2.DoubleClick
        Visualizza()
    End Sub
    '
    Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
        With Descrizione
            .Select(0, Len(.Text))
        End With
    End Sub
    '
    Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            DataCombo3.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    '
    Private Sub BaseTabellaContiUtiliFatture_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' The description box stays disabled and read-only. Only Visualizza fills it, so the group
        ' is the only value the user can change.
        Descrizione.Enabled = False
        Descrizione.ReadOnly = True
        Descrizione.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)

        ' At load the combo lists every group. Visualizza later replaces this list with a filtered
        ' one.
        CaricaValoriControlli.CaricaCB(DataCombo3,
         "SELECT IdGruppo, Dettagli as NomeConto" &
        " FROM Gruppicoge  " &
        " order by nomeconto", "NomeConto", "idGruppo")

        Ridimensiona()

        Azzera()

    End Sub
    '
    Private Sub Ridimensiona()

        On Error Resume Next

        sql = "SELECT "
        sql += ControlChars.NewLine & " T.Id"
        sql += ControlChars.NewLine & " ,T.Description as Descrizione "
        sql += ControlChars.NewLine & " ,G.Dettagli as Conto "
        sql += ControlChars.NewLine & " ,T.IdGruppo "
        sql += ControlChars.NewLine & " ,G.idgruppo "
        sql += ControlChars.NewLine & " FROM "
        sql += ControlChars.NewLine & " TabellaContiUtiliFatture AS T  "
        ' The left join keeps rows whose IdGruppo matches no group; their Conto cell is left
        ' empty.
        sql += ControlChars.NewLine & " left join gruppicoge G on T.IdGruppo = G.idgruppo "
        sql += ControlChars.NewLine & " order by T.Description"

        Apri_Cs()

        Dim dt As New DataTable
        Command = cs.CreateCommand()


        Command.CommandText = sql

        StringaExportDataGrid2 = Command.CommandText
        dt.Clear()
        dt.Load(Command.ExecuteReader())
        Command.Dispose()
        Me.DataGrid2.InitializeLifetimeService()
        Dim bSource = New BindingSource(dt, Nothing)
        Me.DataGrid2.ReadOnly = False
        Me.DataGrid2.DataSource = bSource
        If DataGrid2.DataSource IsNot Nothing Then
            For Each column As DataGridViewColumn In DataGrid2.Columns
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)

            Next
        End If
        Me.DataGrid2.RowTemplate.Height = 19
        cs.Close()

        Me.DataGrid2.ReadOnly = True

        ' Columns follow the SELECT order: the Id and both group-id columns are hidden, but
        ' Visualizza reads cells by name, so they must stay in the query.
        Me.DataGrid2.Columns(0).Visible = False
        Me.DataGrid2.Columns(1).Width = 280
        Me.DataGrid2.Columns(2).Width = 350

        For i = 3 To Me.DataGrid2.Columns.Count - 1
            Me.DataGrid2.Columns(i).Visible = False
        Next i

        For i = 0 To Me.DataGrid2.Columns.Count - 1
            Me.DataGrid2.Columns(i).ReadOnly = True
        Next i

        On Error Resume Next

        ' Example: if Visualizza recorded PosStart2 = 10 and PosDgv2 = 14, the reloaded grid
        ' scrolls to row 10. The default selection on row 0 is cleared and row 14 is selected.
        If Not IsNothing.IsNt(PosDgv2) Then

            Me.DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2

            Me.DataGrid2.Rows(Me.DataGrid2.FirstDisplayedScrollingRowIndex).Selected = False

            Me.DataGrid2.Rows(0).Selected = False
            Me.DataGrid2.Rows(PosDgv2).Selected = True
        End If

    End Sub
    '
    Private Sub Azzera()

        ' Patr is not reset here, so the F8 search keeps the filter of the last viewed row.
        C_Autonumber = 0
        C_Conto = 0

        Descrizione.Enabled = False
        Descrizione.ReadOnly = True

        Descrizione.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)

        Descrizione.Text = ""
        DataCombo3.Text = ""

    End Sub
    '
    Private Sub Visualizza()
        If IsNothing.IsNt(DataGrid2.RowCount) Then Exit Sub
        On Error Resume Next

        ' These values are saved before the fields are filled so Ridimensiona can return to this
        ' spot after a save.
        PosStart2 = Me.DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = DataGrid2.CurrentRow.Index

        With DataGrid2.Rows(DataGrid2.CurrentRow.Index)
            C_Autonumber = .Cells("id").Value
            Descrizione.Text = .Cells("descrizione").Value
            C_Conto = .Cells("idGruppo").Value

        End With
        Patr = True

        ' Example: C_Autonumber = 3 sets Patr to False, so the combo lists only IdMacro = 3
        ' groups. Id 7 keeps Patr True and lists IdMacro 1–2 or above 6.
        Select Case C_Autonumber

            Case 1, 2, 3, 4
                Patr = False

        End Select

        If Patr = True Then
            CaricaValoriControlli.CaricaCB(DataCombo3,
             "SELECT IdGruppo, Dettagli as NomeConto" &
            " FROM Gruppicoge  where  IdMacro between 1 and 2 or IdMacro > 6 order by nomeconto", "NomeConto", "idGruppo")
        Else
            CaricaValoriControlli.CaricaCB(DataCombo3,
             "SELECT IdGruppo, Dettagli as NomeConto" &
            " FROM Gruppicoge  where  IdMacro =3 Order by nomeconto", "NomeConto", "idGruppo")
        End If

        ' Reloading the combo replaces its items, so the current group's name is looked up again
        ' from C_Conto and shown as text.
        DataCombo3.Text = CaricaValoriControlli.CaricaValore("Gruppicoge", "Dettagli", "idGruppo", C_Conto)

        DataCombo3.Focus()

    End Sub

    Private Sub BaseTabellaContiUtiliFatture_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub
    '

    Private Sub DataGrid2_KeyUp(sender As Object, e As KeyEventArgs) Handles DataGrid2.KeyUp
        On Error Resume Next
        If DataGrid2 Is Nothing Then
            Exit Sub
        Else
            If e.KeyCode = Keys.F12 Then
                ' F12 resets the row-template height to 19. This only applies to rows created
                ' after the change.
                Me.DataGrid2.RowTemplate.Height = 19
            Else

            End If
        End If
    End Sub

    Private Sub DataCombo3_KeyUp(sender As Object, e As KeyEventArgs) Handles DataCombo3.KeyUp

        ' F8 without Shift narrows the combo to groups whose Dettagli contains the typed text,
        ' within the same IdMacro range that Patr selects. For example, typing "ban" lists the
        ' groups whose names contain "ban".
        If e.KeyCode = Keys.F8 And e.Shift = 0 Then
            sql = "Select idgruppo,  Dettagli as nomeconto from gruppicoge where "

            If Patr = True Then
                sql += ControlChars.NewLine & " ((IdMacro between 1 And 2) OR (IdMacro > 6)) And "
            Else
                sql += ControlChars.NewLine & " (IdMacro = 3)  And "
            End If

            sql += ControlChars.NewLine & "(Dettagli Like '%" & Controlla_Likestringa(DataCombo3.Text) & "%'  )"
            sql += ControlChars.NewLine & "  order by NomeConto "

            CaricaValoriControlli.CaricaCB(DataCombo3, sql, "NomeConto", "idGruppo")

            ' After the search, the text shown is reset to the current group's name rather than
            ' the typed search string.
            DataCombo3.Text = CaricaValoriControlli.CaricaValore("gruppicoge", "dettagli", "idgruppo", C_Conto)

            With DataCombo3
                .Select(0, Len(.Text))
            End With
        End If
    End Sub
End Class
