''' <summary>
''' A form that lists the rows of TabellaContiUtili, each joined to its Gruppicoge account, in a
''' read-only grid, and lets the user attach an account (IdGruppo) to a chosen row. Double-clicking
''' a row runs Visualizza, which copies the row's Id, description and IdGruppo into C_Autonumber,
''' Descrizione and C_Conto and reloads the account combo with a filter picked from the Id. Picking
''' an account, or pressing Command2, calls Salvataggio. Salvataggio writes IdGruppo through an
''' ADODB recordset and reloads the grid via Ridimensiona, and Azzera then clears the selection.
''' PosStart2 and PosDgv2 carry the scroll and row position from Visualizza to that reload, so the
''' grid returns to the edited row.
''' </summary>
Friend Class BaseTabellaContiUtili
    Inherits System.Windows.Forms.Form
    ' Form   : BaseTabellaContiUtili
    '
    ' prende i dati dalla tabella 
    ' permette di associare a dei codici economici dei valori contabili

    Dim Command As New SqlClient.SqlCommand
    Dim StringaExportDataGrid2 As String

    ''' <summary>
    ''' IdGruppo of the chosen account; Azzera sets it back to 0.
    ''' </summary>
    Dim C_Conto As Double 
    Dim C_tipoanagrafica As Double 
    ''' <summary>
    ''' Id of the TabellaContiUtili row being edited, taken from the grid by Visualizza; Azzera sets
    ''' it back to 0.
    ''' </summary>
    Dim C_Autonumber As Double 

    ''' <summary>
    ''' First visible row and selected row index saved by Visualizza, so that Ridimensiona can
    ''' scroll back and reselect after a reload.
    ''' </summary>
    Dim PosStart2 As Double 
    Dim PosDgv2 As Double 

    ''' <summary>
    ''' Set by Visualizza from the row Id. It picks which IdMacro range of accounts the combo
    ''' offers, both there and in the F8 search.
    ''' </summary>
    Private Patr As Boolean = True

    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' Checks that an account, a row Id and a description are present, then stores the account on
    ''' that row. Each failed check sets the shared Errore flag and leaves without writing; a
    ''' missing Id shows no message.
    ''' </summary>
    Private Sub Salvataggio()
        '
        '
        If IsNothing.IsNt(C_Conto) = True Then
            MsgBox(S_MancaConto)
            Errore = True
            Exit Sub
        End If
        If IsNothing.IsNt(C_Autonumber) = True Then
            Errore = True
            Exit Sub
        End If
        If IsNothing.IsNt(Descrizione.Text) = True Then
            MsgBox(S_NonCompleto)
            Errore = True
            Exit Sub
        End If

        '

        Id_Tipo = 0
        ' Any recordset still open is closed first, and a pending edit is cancelled, because Open
        ' fails on a recordset that is already open.
        If rrcd1.State <> ADODB.ObjectStateEnum.adStateClosed Then
            If rrcd1.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd1.CancelUpdate()
            rrcd1.Close()
        End If
        ' The keyset cursor with a pessimistic lock opens just the one row whose Id matches
        ' C_Autonumber.
        rrcd1.Open("Select * from TabellaContiUtili  where Id = " & C_Autonumber, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic, -1)
        rrcd1("IdGruppo").Value = C_Conto
        ' IdConto is always reset to 0, so after a save the row holds only the group association.
        rrcd1("IdConto").Value = 0

        rrcd1.Update
        rrcd1.Close()

        ' Errors from the grid reload are ignored, so a failed refresh does not turn a completed
        ' save into an error for the caller.
        On Error Resume Next

        Call Ridimensiona()
        Err.Clear()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Resets Errore and saves only when a row has been loaded, which is the case when Descrizione
    ''' has text.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ' inserimento
        Errore = False

        If IsNothing.IsNt(Descrizione.Text) = True Then Exit Sub

        '
        Call Salvataggio()
        ' Azzera runs even when Salvataggio set Errore, so a rejected save still clears the loaded
        ' row.
        Call Azzera()


    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        C_Autonumber = 0
        Call Azzera()
        Descrizione.Focus()
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Selecting all the text on entry lets typing replace the current account name.
    ''' </summary>
    Private Sub DataCombo3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo3.Enter
        With DataCombo3
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter or Tab moves on to the save button only once an account has been chosen.
    ''' </summary>
    Private Sub DataCombo3_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo3.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            If IsNothing.IsNt(C_Conto) = True Then
                Exit Sub
            Else
                Command2.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This event fires only when the user commits a choice, so picking an account saves it at once
    ''' whenever a row is loaded.
    ''' </summary>
    Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo3.SelectionChangeCommitted
        If DataCombo3.SelectedValue Is Nothing Then Exit Sub
        On Error Resume Next
        C_Conto = DataCombo3.SelectedValue
        DataCombo3.Text = DataCombo3.GetItemText(DataCombo3.SelectedItem)
        '
        If IsNothing.IsNt(Descrizione.Text) = True Then Exit Sub
        '
        Err.Clear()
        ' Salvataggio has no handler before its update, so a database error there returns to this
        ' handler. The error is shown, and Azzera is skipped, so the loaded row stays for another
        ' try.
        Call Salvataggio()
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Call Azzera()

    End Sub

    Private Sub DataGrid2_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid2.DoubleClick
        Call Visualizza()
    End Sub
    Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
        With Descrizione
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter or Tab jumps to the account combo. The key character is written back unchanged.
    ''' </summary>
    Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then DataCombo3.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub BaseTabellaContiUtili_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Descrizione is disabled and shown in the yellow read-only colour, because its text comes
        ' only from the grid.
        Descrizione.Enabled = False
        Descrizione.ReadOnly = True
        Descrizione.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
        '
        Call CaricaValoriControlli.CaricaCB(DataCombo3, "SELECT IdGruppo, Dettagli as NomeConto FROM Gruppicoge " & _
                                                      " where  IdMacro between 1 and 2 or idmacro > 4" & _
                                                       " and not number = '0' " & _
                                                       " order by nomeconto" _
                                                       , "NomeConto", "idGruppo")


        Call Ridimensiona()
        Call Azzera()

    End Sub
    ''' <summary>
    ''' Requeries the table into a DataTable, binds it through a BindingSource, adds auto-filter
    ''' headers, shows only the description and account columns, then restores the saved position.
    ''' </summary>
    Private Sub Ridimensiona()

        On Error Resume Next

        sql = "SELECT "
        sql &= vbCrLf & " T.Id"
        sql &= vbCrLf & " ,T.Description as Descrizione "
        sql &= vbCrLf & " ,G.Dettagli as Conto "
        sql &= vbCrLf & " ,T.IdGruppo "
        sql &= vbCrLf & " ,G.idgruppo "
        sql &= vbCrLf & " FROM "
        sql &= vbCrLf & " TabellaContiUtili AS T  "
        ' The left join keeps rows that have no account yet; for them Conto is null.
        sql &= vbCrLf & " left join gruppicoge G on T.IdGruppo = G.idgruppo "
        sql &= vbCrLf & " order by T.Description"

        '
        Call Apri_Cs()
        '
        '
        Dim l_bSource As BindingSource
        Dim l_dTable As New DataTable

        Command = cs.CreateCommand
        Command.CommandText = sql
        ' The query text is kept in StringaExportDataGrid2.
        StringaExportDataGrid2 = Command.CommandText
        l_dTable.Clear()
        l_dTable.Load(Command.ExecuteReader)
        Command.Dispose()

        DataGrid2.InitializeLifetimeService()
        l_bSource = New BindingSource(l_dTable, Nothing)
        DataGrid2.ReadOnly = False
        DataGrid2.DataSource = l_bSource

        '
        If Not DataGrid2.DataSource Is Nothing Then
            For Each Column As DataGridViewColumn In DataGrid2.Columns
                Column.HeaderCell = _
                    New DataGridViewAutoFilterColumnHeaderCell(Column.HeaderCell)
                Column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid2.RowTemplate.Height = 19

        ' The connection is closed after loading, so Apri_Cs must open it again before each
        ' reload.
        cs.Close()

        'item visibili
        DataGrid2.ReadOnly = True
        ' Column positions follow the SELECT list: 0 is Id (hidden), 1 is Descrizione and 2 is
        ' Conto. The IdGruppo columns from index 3 on are hidden by the loop below.
        DataGrid2.Columns(0).Visible = False
        DataGrid2.Columns(1).Width = 280
        DataGrid2.Columns(2).Width = 350
        '

        For i = 3 To DataGrid2.Columns.Count - 1
            DataGrid2.Columns(i).Visible = False
        Next i

        '
        'imposto le colonne readonly
        For i = 0 To DataGrid2.Columns.Count - 1
            DataGrid2.Columns(i).ReadOnly = True
        Next
        '
        'riposiziono il datagrid

        On Error Resume Next

        ' The saved indexes can be out of range after a reload, for example when fewer rows come
        ' back; the Resume Next handler then skips the failing steps.
        If Not IsNothing.IsNt(PosDgv2) = True Then
            DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2
            ' The row that the bind selects by default is cleared first, so only the saved row
            ' ends up selected.
            DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid2.Rows(0).Selected = False
            DataGrid2.Rows(PosDgv2).Selected = True
        End If

    End Sub
    ''' <summary>
    ''' Called after every save and on load, so the form always returns to having no row loaded and
    ''' the description locked.
    ''' </summary>
    Private Sub Azzera()
        ' pulisce i textbox
        C_Autonumber = 0
        C_Conto = 0
        Descrizione.Enabled = False
        Descrizione.ReadOnly = True
        Descrizione.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)

        Descrizione.Text = ""
        DataCombo3.Text = ""

    End Sub

    ''' <summary>
    ''' Reads the Id, description and account by column name from the current row, and first saves
    ''' the scroll and row position for the next reload.
    ''' </summary>
    Private Sub Visualizza()
        If IsNothing.IsNt(DataGrid2.RowCount) Then Exit Sub
        On Error Resume Next
        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = DataGrid2.CurrentRow.Index

        '

        With DataGrid2.Rows(DataGrid2.CurrentRow.Index)
            '
            C_Autonumber = .Cells("id").Value
            Descrizione.Text = .Cells("descrizione").Value
            C_Conto = .Cells("idGruppo").Value
        End With

        Patr = True
        ' These Ids are offered IdMacro 4 to 6 accounts, and all other Ids get IdMacro 1 to 2 or
        ' above 6. For example, Id 8 sets Patr to False, so the combo lists IdMacro 4, 5 and 6
        ' accounts.
        Select Case C_Autonumber
            Case 3, 8, 9, 10, 11, 12, 18, 19
                Patr = False
        End Select
        If Patr = True Then
            Call CaricaValoriControlli.CaricaCB(DataCombo3, "SELECT IdGruppo, Dettagli as NomeConto FROM Gruppicoge " & _
                                                          " where  IdMacro between 1 and 2 or IdMacro > 6" & _
                                                           " order by nomeconto" _
                                                           , "NomeConto", "idGruppo")


        Else
            Call CaricaValoriControlli.CaricaCB(DataCombo3, "SELECT IdGruppo, Dettagli as NomeConto FROM Gruppicoge " & _
                                                        " where  IdMacro between 4 and 6" & _
                                                         " order by nomeconto" _
                                                         , "NomeConto", "idGruppo")
        End If
        ' Shows the name of the row's current account, looked up in Gruppicoge by C_Conto.
        DataCombo3.Text = CaricaValoriControlli.CaricaValore(("Gruppicoge"), ("Dettagli"), ("idGruppo"), C_Conto)


        DataCombo3.Focus()

    End Sub

    Private Sub BaseTabellaContiUtili_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Call Back_Form()
    End Sub

    ''' <summary>
    ''' F12 sets the template height back to 19; RowTemplate only affects rows that are created
    ''' later.
    ''' </summary>
    Private Sub DataGrid2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid2.KeyUp
        On Error Resume Next
        If DataGrid2 Is Nothing Then Exit Sub

        If eventArgs.KeyCode = Windows.Forms.Keys.F12 Then

            DataGrid2.RowTemplate.Height = 19
        Else

        End If

    End Sub
    ''' <summary>
    ''' F8 without Shift narrows the combo to accounts whose Dettagli contains the typed text,
    ''' keeping the same IdMacro range as Patr. The typed text is first passed through
    ''' Controlla_Likestringa.
    ''' </summary>
    Private Sub DataCombo3_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataCombo3.KeyUp


        If (e.KeyCode = Keys.F8) And e.Shift = 0 Then

            sql = "Select idgruppo, " & _
             " Dettagli as nomeconto from gruppicoge where "

            If Patr = True Then
                sql &= vbCrLf & " ((IdMacro between 1 And 2) OR (IdMacro > 6)) And "
            Else
                sql &= vbCrLf & " (IdMacro between 4 And 6)  And "
            End If
            sql &= vbCrLf & "(Dettagli Like '%" & Controlla_Likestringa(DataCombo3.Text) & "%'  )"

            sql &= vbCrLf & "  order by NomeConto "

            Call CaricaValoriControlli.CaricaCB(DataCombo3, sql, "NomeConto", "idGruppo")
            ' After the search the combo text goes back to the current account's name, and all of
            ' it is selected, so the search text is replaced.
            DataCombo3.Text = CaricaValoriControlli.CaricaValore(("gruppicoge"), ("dettagli"), ("idgruppo"), C_Conto)
            With DataCombo3
                .Select(0, Len(.Text))
            End With


        End If

    End Sub

End Class
