' Maintains the CespitiConservazione table through a grid of its rows, ordered by description, and
' the single text box tipo. Double-clicking a row loads its id into C_tipo and its description
' into the box. Pressing Enter in the box saves: it inserts a new row with id max+1, or it updates
' the row with that id. Command1 deletes the chosen row, but only when no Cespiti or
' CespitiAmmortamenti row references it. After each change, Ridimensiona reloads the grid and
' restores the scroll position and selection saved in PosStart1 and PosDgv1.
#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ADODB
#End Region

Friend Class CespitiConservazione
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the id of the row being edited. It is filled from the grid on double-click and set to
    ''' 0 by Azzera and on load. Salvataggio tests it with IsNt to choose between inserting a row
    ''' and updating the row with this id.
    ''' </summary>
    Private C_tipo As Double
    Dim Command As New SqlCommand
    ''' <summary>
    ''' Index of the first visible grid row, recorded before a reload so Ridimensiona can scroll
    ''' back to it.
    ''' </summary>
    Dim PosStart1 As Double
    ''' <summary>
    ''' Index of the row that was current, reselected after each reload. It is Double, so it is
    ''' converted implicitly when used as a row index.
    ''' </summary>
    Dim PosDgv1 As Double
    ''' <summary>
    ''' Keeps the SQL text last used to fill the grid.
    ''' </summary>
    Dim StringaExportDataGrid1 As String

    Private StatusStrip1 As StatusStrip = New StatusStrip
    Private FilterStatusLabel As ToolStripStatusLabel = New ToolStripStatusLabel

    Private WithEvents ShowAllLabel As ToolStripStatusLabel = _
       New ToolStripStatusLabel("Show &All")

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' With no row loaded there is nothing to delete, so the handler returns before asking for
        ' confirmation.
        If IsNothing.IsNt(C_tipo) Then Exit Sub
        If MsgBox(S_SicuroCancella, MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            'controlla se è utilizzato da cespiti
            On Error Resume Next
            ' Removes the selected row if its description does not sort after '0' and nothing
            ' points to it. A NULL description gives an unknown comparison, so such rows are kept.
            sql = "delete from CespitiConservazione " & _
                     " where ID=" & C_tipo & " and not Descrizione > '0'" & _
                     " and not exists (select ID from Cespiti where CespitiConservazione.ID= Cespiti.idconservazione )" & _
                     " and not exists (select ID from CespitiAmmortamenti where CespitiConservazione.ID= CespitiAmmortamenti.idconservazione )"
            EseguiSqlComm(sql)
            ' Deletes by id alone, keeping the same two reference guards. If either table still
            ' points at this ID, the statement matches no row and the record stays.
            sql = "delete  from CespitiConservazione " & _
                        " where ID=" & C_tipo
            sql += vbCrLf & " and not exists (select ID from "
            sql += vbCrLf & " Cespiti  "
            sql += vbCrLf & " where CespitiConservazione.ID= Cespiti.idconservazione )"
            sql += vbCrLf & " and not exists (select ID from "
            sql += vbCrLf & " CespitiAmmortamenti  "
            sql += vbCrLf & " where CespitiConservazione.ID= CespitiAmmortamenti.idconservazione )"
            EseguiSqlComm(sql)
            ' Clears the edit state, then reloads the grid. The restore below reuses the positions
            ' captured at the last double-click.
            Azzera()
            Ridimensiona()

            On Error Resume Next
            ' Under On Error Resume Next, a stale index is simply skipped. For example, after
            ' deleting the last row, PosDgv1 can equal the new row count.
            DataGrid1.Rows(0).Selected = False
            If Not IsNothing.IsNt(PosDgv1) Then
                DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
                DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
                DataGrid1.Rows(0).Selected = False
                DataGrid1.Rows(PosDgv1).Selected = True
            End If
        Else
            Exit Sub
        End If
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub DataGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        If IsNothing.IsNt(DataGrid1.Rows.Count) Then Exit Sub
        On Error Resume Next
        ' Scroll and row positions are captured before anything else, so a later save or delete
        ' can return the user to the same spot.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        If Not IsNothing.IsNt(DataGrid1.Rows.Count) Then
            ' Reads the cells by the column names id and descrizione, which come from the SELECT *
            ' in Ridimensiona.
            C_tipo = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("id").Value
            tipo.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("descrizione").Value
            tipo.Focus()
        End If
    End Sub

    Private Sub CespitiConservazione_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' Fills the grid, then starts in the new-entry state.
        Ridimensiona()
        C_tipo = 0
        On Error Resume Next
    End Sub


    ''' <summary>
    ''' Reports failure to the caller only through the shared Errore flag. tipo_KeyPress resets the
    ''' flag before calling and clears the box only if it is still False.
    ''' </summary>
    Private Sub Salvataggio()
        If IsNothing.IsNt(tipo.Text) Then
            Errore = True
            tipo.Focus()
            Exit Sub
        End If
        ' Passes the table, the description and id columns, the typed text and the current id. A
        ' True result stops the save with a warning.
        If F_DoubleString("CespitiConservazione", "Descrizione", "id", tipo.Text, C_tipo) = True Then
            MsgBox(S_WarnDescription)
            Errore = True
            Exit Sub
        End If
        ' The new id is the highest existing id plus one, so max 7 gives 8. On an empty table MAX
        ' returns one row with NULL, and the inner branch then yields 1.
        If IsNothing.IsNt(C_tipo) Then
            With rrcd1
                .Open("select max(id) as Id from CespitiConservazione", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                If .EOF Then
                    C_tipo = 1
                Else
                    If IsNothing.IsNt(rrcd1.Fields("id").Value) Then
                        C_tipo = 1
                    Else
                        C_tipo = rrcd1.Fields("id").Value + 1
                    End If
                End If
                .Close()
            End With
            ' The whole table is opened with a keyset cursor so AddNew can append the row with the
            ' computed id.
            sql = "select * from CespitiConservazione "
            rrcd1.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()
            rrcd1.Fields("id").Value = C_tipo
        Else
            ' Edit path: reopens just the row with this id and positions on it before the shared
            ' assignment below.
            sql = "select * from CespitiConservazione  where id=" & C_tipo
            rrcd1.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            rrcd1.MoveFirst()
        End If
        ' Both branches write the description here, and Update commits either the insert or the
        ' edit.
        rrcd1.Fields("descrizione").Value = tipo.Text
        rrcd1.Update()
        Close_rrcd()
        On Error Resume Next
        ' Records the current position so the reload below lands on the same rows.
        If Not IsNothing.IsNt(DataGrid1.Rows.Count) Then
            On Error Resume Next
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = DataGrid1.CurrentRow.Index
        End If
        Ridimensiona()
    End Sub



    Private Sub CespitiConservazione_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub

    Private Sub Tipo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tipo.Enter
        With tipo
            ' Selecting all text on entry lets typing replace the current value.
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub tipo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles tipo.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter (13) triggers the save. The text is passed through Apostrofo first, and the box is
        ' cleared for a new entry only after a successful save.
        If KeyAscii = 13 Then
            If IsNothing.IsNt(tipo.Text) Then GoTo FINE
            tipo.Text = Apostrofo(tipo.Text)
            Errore = False
            Salvataggio()
            If Errore = False Then
                Azzera()
                tipo.Focus()
            End If
        End If
FINE:
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Azzera()
        tipo.Text = ""
        C_tipo = 0
    End Sub

    Private Sub Ridimensiona()
        On Error Resume Next
        ' SELECT * makes the grid's column order follow the table: column 0 is treated as id and
        ' column 1 as the description.
        sql = "SELECT * FROM CespitiConservazione order by Descrizione"
        Apri_Cs()
        Dim dt As DataTable = New DataTable
        Command = DirectCast(cs.CreateCommand, SqlCommand)
        Command.CommandText = sql
        StringaExportDataGrid1 = Command.CommandText
        dt.Clear()
        ' Rows are read through a SqlCommand on cs into a DataTable and bound through a
        ' BindingSource. Each header is wrapped in DataGridViewAutoFilterColumnHeaderCell.
        dt.Load(Command.ExecuteReader())
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        Dim bs As BindingSource = New BindingSource(dt, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = bs
        If Not DataGrid1.DataSource Is Nothing Then
            For Each d As Windows.Forms.DataGridViewColumn In DataGrid1.Columns
                d.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(d.HeaderCell)
                d.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        DataGrid1.ReadOnly = True
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next
        ' Only column 1 stays visible, 500 wide; id and any later columns are hidden.
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 500
        For i = 2 To DataGrid1.ColumnCount - 1
            DataGrid1.Columns(i).Visible = False
        Next

        On Error Resume Next
        ' Binding selects row 0 by default, so that selection is cleared before the saved row is
        ' reselected.
        DataGrid1.Rows(0).Selected = False
        If Not IsNothing.IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If

    End Sub
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub

        If eventArgs.KeyCode = Keys.F12 Then
            ' F12 resets the template row height to 19, which affects only rows created
            ' afterwards.
            DataGrid1.RowTemplate.Height = 19
        End If
    End Sub
End Class
