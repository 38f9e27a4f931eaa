' A Windows form lists debit notes with their date and project short title, optionally filtered by
' the note number typed in Numero_Ricerca. Double-clicking a row stores the note id, transaction
' number and site in the shared VariabiliComuni fields. It then looks the transaction up in
' PartitaDoppia and checks its date with Funzioni_datadefinitiva.ControllaDate. Only when both
' steps succeed is Command2 enabled, which opens NoteDebitoProgettoCorreggi through TreatForms and
' hides this form. Every reload through Ridimensiona clears the shared selection, so a new
' double-click is needed after each search.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System

Friend Class NoteDiDebitoModifica
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Grid data source; Ridimensiona replaces it with a fresh table on every reload, so any
    ''' reference held elsewhere keeps the old rows.
    ''' </summary>
    Public WithEvents Elenco As System.Data.DataTable = New System.Data.DataTable
    Private Stringa_sql As String
    ''' <summary>
    ''' Holds the SQL text of the last grid query, set each time Ridimensiona runs.
    ''' </summary>
    Private StringaExportDataGrid1 As String
    Private Command As New SqlClient.SqlCommand
    ''' <summary>
    ''' PosStart1 and PosDgv1 hold the first visible row and the current row from the last
    ''' double-click, so Ridimensiona can restore scroll and selection after reloading.
    ''' </summary>
    Private PosStart1 As Double
    Private PosDgv1 As Double
    Private DataDefinitiva As Date
    Private C_Sede As Short
    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As _
    New ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' Rebuilds the list and resets the shared note id, transaction number and site to 0, which
    ''' cancels any earlier row selection.
    ''' </summary>
    Private Sub Ridimensiona()
        VariabiliComuni.Id_Nota = 0
        VariabiliComuni.Sede_Passaggio = 0
        VariabiliComuni.N_transizione = 0

        VariabiliComuni.sql = "Select "
        VariabiliComuni.sql += vbCrLf & "  IDNota,"
        VariabiliComuni.sql += vbCrLf & "  DataNotaDebito,"
        VariabiliComuni.sql += vbCrLf & "  progetti.titolobreve,"
        VariabiliComuni.sql += vbCrLf & "  NoteDiDebito.IdNumeroTransazioneRegistrato, "
        VariabiliComuni.sql += vbCrLf & "  NoteDiDebito.IdSedeRegistrato"
        VariabiliComuni.sql += vbCrLf & "  from "
        VariabiliComuni.sql += vbCrLf & "  NoteDiDebito "

        VariabiliComuni.sql += vbCrLf & "  inner join conti "
        VariabiliComuni.sql += vbCrLf & "  on conti.idconto = notedidebito.idconto "

        VariabiliComuni.sql += vbCrLf & "  inner join progetti "
        VariabiliComuni.sql += vbCrLf & "  on conti.idprogetto = progetti.id "
        VariabiliComuni.sql += vbCrLf & "  where "
        ' A non-empty search box filters on the parameter; otherwise the always-true IDNota > 0
        ' keeps the WHERE clause well formed.
        If IsNothing.IsNt(Numero_Ricerca.Text) = False Then
            VariabiliComuni.sql += vbCrLf & "  idnota = @idnota"
        Else
            VariabiliComuni.sql += vbCrLf & "  IDNota >0"
        End If
        ' Grouping on every selected column returns each distinct note row once, even if the joins
        ' produce repeated rows.
        VariabiliComuni.sql += vbCrLf & "  group by "
        VariabiliComuni.sql += vbCrLf & "  IDNota,"
        VariabiliComuni.sql += vbCrLf & "  DataNotaDebito,"
        VariabiliComuni.sql += vbCrLf & "  progetti.titolobreve,"
        VariabiliComuni.sql += vbCrLf & "  NoteDiDebito.IdNumeroTransazioneRegistrato, "
        VariabiliComuni.sql += vbCrLf & "  NoteDiDebito.IdSedeRegistrato"

        VariabiliComuni.sql += vbCrLf & "  order by "
        VariabiliComuni.sql += vbCrLf & "  IDNota,"
        VariabiliComuni.sql += vbCrLf & "  DataNotaDebito,"
        VariabiliComuni.sql += vbCrLf & "  progetti.titolobreve,"
        VariabiliComuni.sql += vbCrLf & "  NoteDiDebito.IdNumeroTransazioneRegistrato, "
        VariabiliComuni.sql += vbCrLf & "  NoteDiDebito.IdSedeRegistrato"

        Apri_Cs()

        Elenco = New DataTable
        Command = cs.CreateCommand
        Command.CommandText = VariabiliComuni.sql
        ' This test must stay identical to the one used when building the WHERE clause, so the
        ' parameter exists exactly when the query references it.
        If IsNothing.IsNt(Numero_Ricerca.Text) = False Then
            Command.Parameters.AddWithValue("@idnota", Numero_Ricerca.Text)
        End If
        StringaExportDataGrid1 = Command.CommandText

        Elenco.Clear()
        Elenco.Load(Command.ExecuteReader)
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        Dim Sorgente As New BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = Sorgente


        ' Each header is wrapped in an auto-filter header cell so columns can be filtered from the
        ' grid, and every column gets the same font.
        If Not DataGrid1.DataSource Is Nothing Then
            For Each Col As DataGridViewColumn In DataGrid1.Columns
                Col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(Col.HeaderCell)
                Col.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next Col
        End If
        DataGrid1.RowTemplate.Height = 19

        cs.Close()
        DataGrid1.ReadOnly = True
        ' Indexes follow the SELECT order: 0 note id, 1 date, 2 project title, 3 transaction
        ' number, 4 site. Columns 3 and 4 are hidden but still read by name on double-click.
        DataGrid1.Columns(0).HeaderText = "Nr."
        DataGrid1.Columns(1).HeaderText = "Data"
        DataGrid1.Columns(2).HeaderText = "Progetto"
        DataGrid1.Columns(0).Width = 100
        DataGrid1.Columns(1).Width = 100
        DataGrid1.Columns(2).Width = 250
        DataGrid1.Columns(3).Visible = False
        DataGrid1.Columns(4).Visible = False

        ' Marks columns 0 through 4, the five selected fields, read-only using the shared counter
        ' VariabiliComuni.i.
        VariabiliComuni.i = 0
        Do
            DataGrid1.Columns(VariabiliComuni.i).ReadOnly = True
            VariabiliComuni.i = VariabiliComuni.i + 1
        Loop While VariabiliComuni.i <= 4
        ' Errors are ignored from here so the restore steps do nothing when rows are missing. For
        ' example, PosDgv1 = 7 saved from the full list fails harmlessly after a search that
        ' returns a single row.
        On Error Resume Next
        DataGrid1.Rows(0).Selected = False
        If Not IsNothing.IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ' Runs only after a double-click has filled both shared values; a failed date check or any
        ' reload sets them back to 0.
        If Not IsNothing.IsNt(VariabiliComuni.N_transizione) And Not IsNothing.IsNt(VariabiliComuni.Sede_Passaggio) Then
            Me.Cursor = Cursors.AppStarting
            ' The form is hidden rather than closed, so FormClosed and its Back_Form call do not
            ' run at this point.
            Close_rrcd()
            TreatForms.LoadForm("NoteDebitoProgettoCorreggi", True)
            Me.Hide()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub DataGrid1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        On Error Resume Next
        If IsNothing.IsNt(DataGrid1.Rows.Count) Then Exit Sub

        ' Saved so the next Ridimensiona call can scroll back to and reselect this row.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        Me.Cursor = Cursors.AppStarting
        VariabiliComuni.Id_Nota = Me.DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idnota").Value
        Me.Nrmov.Text = Me.DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNumeroTransazioneRegistrato").Value
        VariabiliComuni.N_transizione = Me.DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNumeroTransazioneRegistrato").Value
        VariabiliComuni.Sede_Passaggio = Me.DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdSedeRegistrato").Value
        ' Looks up the double-entry rows for the selected note's transaction number and site,
        ' opened with a keyset cursor and pessimistic locking.
        tblinput1 = "SELECT * FROM PartitaDoppia WHERE NumeroTransazione = "
        tblinput1 += VariabiliComuni.N_transizione
        tblinput1 += " And idsede = "
        tblinput1 += VariabiliComuni.Sede_Passaggio
        rrcd4.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' No matching rows falls through to the wrong-data message below with Command2 disabled.
        ' When rows exist, only the first row's transaction date is checked.
        If rrcd4.EOF Then
        Else
            Dim Progetto As Double
            Dim DataTransazione As Date
            Dim DataReport As Date


            DataTransazione = rrcd4.Fields("dataTransazione").Value
            DataReport = rrcd4.Fields("DataReport").Value
            Progetto = rrcd4.Fields("IdProgetto").Value
            ' A date rejected by ControllaDate clears the selection and the Nrmov display, so
            ' Command2 cannot open the correction form for this note.
            If Funzioni_datadefinitiva.ControllaDate(DataTransazione) Then
            Else
                MsgBox(ModuleTraduzioni.S_WrongDate(), MsgBoxStyle.Critical)
                rrcd4.Close()
                VariabiliComuni.Id_Nota = 0
                VariabiliComuni.N_transizione = 0
                VariabiliComuni.Sede_Passaggio = 0
                Command2.Enabled = False
                Nrmov.Text = ""
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            rrcd4.Close()
            Command2.Enabled = True
            Me.Cursor = Cursors.Default
            Command2.Focus()
            Exit Sub
        End If
        rrcd4.Close()
        MsgBox(ModuleTraduzioni.S_WrongData())
        Command2.Enabled = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Starts with Nrmov at 0 and loads the unfiltered list, since the search box is empty at this
    ''' point.
    ''' </summary>
    Private Sub NoteDiDebitoModifica_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Nrmov.Text = 0
        On Error Resume Next
        Ridimensiona()

        Numero_Ricerca.Focus()

    End Sub
    ''' <summary>
    ''' Returns to the previous form through TreatForms when this one closes.
    ''' </summary>
    Private Sub NoteDiDebitoModifica_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        TreatForms.Back_Form()
    End Sub

    ''' <summary>
    ''' Entering the search box reloads the grid, which clears the selection, so Command2 is
    ''' disabled to match. The text is then selected so typing replaces it.
    ''' </summary>
    Private Sub Numero_Ricerca_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Numero_Ricerca.Enter
        On Error Resume Next
        Ridimensiona()

        Command2.Enabled = False

        With Numero_Ricerca
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter (13) or Tab (9) reloads the grid with the current search text; all other keys pass
    ''' through unchanged.
    ''' </summary>
    Private Sub Numero_Ricerca_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Numero_Ricerca.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            Ridimensiona()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' F12 resets the row template height to the 19 pixels that Ridimensiona uses; it applies only
    ''' to rows created afterwards.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As system.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then

        Else
            If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
                DataGrid1.RowTemplate.Height = 19

            End If

        End If
    End Sub


End Class
