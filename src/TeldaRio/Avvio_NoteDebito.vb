' Lets the user pick a project and start debit-note work for it, and opens summary reports. On
' load it fills the project combo and removes contiforfait rows whose quotas are zero. It then
' fills the grid with the projects that still have debit-note rows with no IDNota. Picking a
' project in the combo or double-clicking a grid row sets the shared Id_Progetto, which the insert
' button checks before opening the insertion form and hiding this one. Queries are built in the
' shared TblInput and run on the shared connection cs.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Data.OleDb

Friend Class Avvio_NoteDebito
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the grid rows; Ridimensiona replaces it with a new table on each load.
    ''' </summary>
    Public WithEvents Elenco As New DataTable
    Dim Command As New SqlCommand
    Dim StringaExportDataGrid1 As String
    Dim StatusStrip1 As New StatusStrip
    Dim FilterStatusLabel As New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As ToolStripStatusLabel = New ToolStripStatusLabel("Show &All")

 
    ''' <summary>
    ''' Back_Form runs on every close, whether from Command10 or from the window's close box.
    ''' </summary>
    Private Sub Avvio_NoteDebito_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub

    Private Sub Command10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command10.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Each report button shows the busy cursor while the report with the given name is opened from
    ''' the Percorso_db database.
    ''' </summary>
    Private Sub Command11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command11.Click
        Cursor = Cursors.AppStarting
        AccessReport(Percorso_db, "NoteDiDebitoEmesse", 2)
        Cursor = Cursors.Default
    End Sub
    Private Sub Command12_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command12.Click
        Cursor = Cursors.AppStarting
        AccessReport(Percorso_db, "NoteDiDebitoDaEmettere", 2)
        Cursor = Cursors.Default
    End Sub
    Private Sub Command13_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command13.Click
        Cursor = Cursors.AppStarting
        AccessReport(Percorso_db, "NoteDiDebitoRiepilogo1", 2)
        Cursor = Cursors.Default
    End Sub
    Private Sub Command14_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command14.Click
        Cursor = Cursors.AppStarting
        AccessReport(Percorso_db, "NoteDiDebitoRiepilogo2", 2)
        Cursor = Cursors.Default
    End Sub
    Private Sub Command16_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command16.Click
        Cursor = Cursors.AppStarting
        AccessReport(Percorso_db, "NoteDiDebitoRiepilogo3", 2)
        Cursor = Cursors.Default
    End Sub
    Private Sub Command23_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command23.Click
        Cursor = Cursors.AppStarting
        AccessReport(Percorso_db, "NoteDiDebitoRiepilogo", 2)
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Needs a project in Id_Progetto and the AB_Inserisci permission. Otherwise it shows the
    ''' matching message and leaves the form as it is.
    ''' </summary>
    Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
        If IsNt(Id_Progetto) = True Then
            Call MsgBox(S_SelProj, MsgBoxStyle.OkOnly)
            Exit Sub

        ElseIf IsNt(Id_Progetto) = False Then
            If AB_Inserisci = False Then
                Call MsgBox(S_NonAutorizzato, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If IsNt(Id_Progetto) = True Then
                Call MsgBox(S_SelProj, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Cursor = Cursors.AppStarting
            ' This form is hidden, not closed, so it stays loaded while the insertion form is
            ' open.
            LoadForm("NoteDebitoProgettoInser", True)
            Hide()
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo3.SelectionChangeCommitted
        If DataCombo3.SelectedValue Is Nothing Then
            Exit Sub
        Else
            ' The selected value is the id column of the combo's load query, so Id_Progetto
            ' becomes the project's id.
            Id_Progetto = Nothing
            Id_Progetto = DataCombo3.SelectedValue
            DataCombo3.Text = DataCombo3.GetItemText(DataCombo3.SelectedItem)

            ' Moving focus to Command8 lets the user press Enter to start insertion for the chosen
            ' project.
            Command8.Focus()

        End If
    End Sub
    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        If Not IsNt(DataGrid1.Rows.Count) Then
            ' The idprogetto and titolobreve cells come from the two columns of Ridimensiona's
            ' query, so a double-click selects the same project as choosing it in the combo.
            Id_Progetto = Me.DataGrid1.Rows(Me.DataGrid1.CurrentRow.Index).Cells("idprogetto").Value
            DataCombo3.Text = Me.DataGrid1.Rows(Me.DataGrid1.CurrentRow.Index).Cells("titolobreve").Value
        End If

    End Sub
    Private Sub Avvio_NoteDebito_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        TblInput = "Select "
        TblInput = TblInput & " id, progetti.titolobreve"
        TblInput = TblInput & " from progetti"
        TblInput = TblInput & " order BY progetti.TitoloBreve"

        CaricaCB(DataCombo3, TblInput, "titolobreve", "id")

        ' From here on, errors are skipped. A failed title lookup for the current Id_Progetto does
        ' not stop the cleanup and grid load below.
        On Error Resume Next
        DataCombo3.Text = CaricaValore("progetti", "titolobreve", "id", Id_Progetto)

        ' SQL NULL never equals 0, so a row whose quotafissa is null is kept even when
        ' quotaforfait is zero.
        VariabiliComuni.sql = "delete from contiforfait  where (quotaforfait=0 or  quotaforfait is null) and quotafissa =0"
        EseguiSqlComm(VariabiliComuni.sql)
        Ridimensiona()

    End Sub

    ''' <summary>
    ''' Fills DataGrid1 with one row per project having at least one NoteDiDebito row whose IDNota
    ''' is null or 0. GROUP BY folds a project's many notes into a single row.
    ''' </summary>
    Private Sub Ridimensiona()
        ' Errors raised before the later On Error Resume Next show their description in a critical
        ' message box.
        On Error GoTo ErroreCaricamento

        TblInput = "Select "
        TblInput = TblInput & " conti.IdProgetto, progetti.TitoloBreve"
        TblInput = TblInput & " FROM         NoteDiDebito "
        TblInput = TblInput & " INNER JOIN conti ON NoteDiDebito.IDConto = conti.IdConto"
        TblInput = TblInput & " INNER JOIN progetti ON conti.IdProgetto = progetti.ID"
        TblInput = TblInput & " WHERE "
        TblInput = TblInput & " ((NoteDiDebito.IDNota IS NULL)"
        TblInput = TblInput & " OR"
        TblInput = TblInput & " (NoteDiDebito.IDNota = 0)) "
        TblInput = TblInput & " GROUP BY conti.IdProgetto, progetti.TitoloBreve"
        TblInput = TblInput & " order BY progetti.TitoloBreve"


        Apri_Cs()
        Elenco = New DataTable
        Command = cs.CreateCommand

        Command.CommandText = TblInput
        StringaExportDataGrid1 = Command.CommandText
        Elenco.Clear()
        ' The reader's rows are copied into Elenco, so the grid keeps its data after cs is closed
        ' below.
        Elenco.Load(Command.ExecuteReader())

        Command.Dispose()

        DataGrid1.InitializeLifetimeService()
        Dim source As New BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False

        DataGrid1.DataSource = source

        If DataGrid1.DataSource Is Nothing = False Then
            For Each col As DataGridViewColumn In DataGrid1.Columns
                ' Each column's header is wrapped in an auto-filter header cell built from the
                ' existing one, and cell text is set to a 10.2-pixel font.
                col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
                col.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.RowTemplate.Height = 19
        cs.Close()

        DataGrid1.ReadOnly = True

        On Error Resume Next
        ' Column 0 is IdProgetto and is hidden; column 1 is TitoloBreve and is widened to 300.
        DataGrid1.Columns(0).Visible = False

        DataGrid1.Columns(1).Width = 300

        For VariabiliComuni.i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(1).ReadOnly = True
        Next
        Exit Sub

ErroreCaricamento:
        MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Sub

    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp

        On Error Resume Next

        If DataGrid1 Is Nothing Then Exit Sub


        ' F12 sets the row template height back to 19. This applies only to rows the grid creates
        ' after the key press, not to rows already shown.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then

            DataGrid1.RowTemplate.Height = 19
        Else

        End If

    End Sub

End Class
