' Maintains payment-condition records through a grid of saved rows and an edit panel with a
' description, an installment count, a start rule, an advance amount, twelve due fields and a
' payment type. Ridimensiona loads the grid from CondizioniPagamento joined to its two lookup
' tables. Double-clicking a row runs Visualizza, which copies that row into the controls and into
' the private id fields C_idPagamento, C_Decorrenza and C_tipo; the combo boxes also set the last
' two when the user commits a choice. Enter or Tab moves focus from field to field, and
' CalcolaRate clears every due field after the first blank one, counts the filled ones into NRrate
' and composes Descrizione. Enter or Tab in Descrizione calls Salvataggio, which either updates
' the row named by C_idPagamento or appends a new one, then clears the panel through Azzera and
' reloads the grid.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel


Partial Friend Class CondizioniPagamento
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Table the grid is bound to; Ridimensiona replaces it with a fresh DataTable on every reload,
    ''' so nothing should hold on to an old instance.
    ''' </summary>
    Public WithEvents CPAdo As System.Data.DataTable = New System.Data.DataTable
    ''' <summary>
    ''' Id of the chosen start rule; set by Visualizza or by a committed IDDecorrenza choice and
    ''' written by Salvataggio to IDDecorrenza.
    ''' </summary>
    Private C_Decorrenza As Double
    ''' <summary>
    ''' Id of the row being edited; Salvataggio branches on IsNt of this value to choose between
    ''' editing that row and appending a new one, and Azzera resets it to 0 after each save.
    ''' </summary>
    Private C_idPagamento As Double
    ''' <summary>
    ''' Id of the chosen payment type; set by Visualizza or IdTipoRimessa_SelectionChangeCommitted
    ''' and stored by Salvataggio in IdTipoRimessa.
    ''' </summary>
    Private C_tipo As Double
    Dim ComTab1 As SqlCommand
    ''' <summary>
    ''' Holds a copy of the grid query text, assigned in Ridimensiona.
    ''' </summary>
    Private StringaExportDataGrid1 As String
    ''' <summary>
    ''' Loop counter shared as a field; Ridimensiona uses it for both of its column loops.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Index of the grid row last loaded by Visualizza; Ridimensiona scrolls to it and selects it
    ''' again after each reload.
    ''' </summary>
    Dim Absolute_Position As Double
    ''' <summary>
    ''' Scratch string handed to ControllaVirgola before the advance amount is formatted.
    ''' </summary>
    Dim ImportoConVirgola As String
    Private StatusStrip1 As System.Windows.Forms.StatusStrip = New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As System.Windows.Forms.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Declared WithEvents so event handlers can be attached to this label.
    ''' </summary>
    Private WithEvents ShowAllLabel As System.Windows.Forms.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' On close, control goes back through TreatForms.Back_Form.
    ''' </summary>
    Private Sub CondizioniPagamento_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call TreatForms.Back_Form()
    End Sub
    ''' <summary>
    ''' Writes the panel to CondizioniPagamento through the ADO recordset rrcd1 on connection cn. It
    ''' needs C_Decorrenza, a description and C_tipo; if IsNt is true for any of them it returns
    ''' without saving and without any message.
    ''' </summary>
    Private Sub Salvataggio()
        If IsNt(C_Decorrenza) Or IsNt(Descrizione.Text) Or IsNt(C_tipo) Then Exit Sub
        ' Closes rrcd1 first, because calling Open on an ADO recordset that is already open raises
        ' an error.
        Close_rrcd()
        ' From here on, any error jumps to ErroreSalvataggio, which cancels the pending change,
        ' closes the recordset and rethrows.
        On Error GoTo ErroreSalvataggio
        ' With an id held, the query selects just that row; otherwise it selects the whole table,
        ' only to get an updatable recordset that AddNew can append to. The id is concatenated
        ' into the text as a number.
        If Not IsNt(C_idPagamento) Then
            sql = " SELECT * from CondizioniPagamento"
            sql = sql & vbCrLf & " WHERE  idpagamento = " & C_idPagamento
        Else
            sql = " SELECT * from CondizioniPagamento"
        End If
        ' A keyset cursor with pessimistic locking gives an updatable recordset, and it locks the
        ' edited row until Update or CancelUpdate.
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not IsNt(C_idPagamento) Then
            ' Positions on the single matching row. If the id no longer exists, MoveFirst on the
            ' empty recordset raises an error and the save ends in the handler.
            rrcd1.MoveFirst()
        Else
            rrcd1.AddNew()
        End If
        ' Under Option Strict Off the text is converted to Double at run time; an empty or
        ' non-numeric NRrate raises here, which sends the save to the error handler.
        Dim MyNRrate As Double = NRrate.Text
        ' Descrizione is stored as typed; the 50-character limit is applied by
        ' Descrizione_KeyPress before this method is called.
        rrcd1.Fields("Descrizione").Value = Descrizione.Text
        rrcd1.Fields("NRrate").Value = MyNRrate
        rrcd1.Fields("IDDecorrenza").Value = C_Decorrenza
        ' RataAnticipo and the twelve due fields all follow this pattern: when IsNt is false for
        ' the text, the text itself is assigned and the field converts it; otherwise 0 is stored,
        ' so the column never receives the raw blank.
        If Not IsNt(RataAnticipo.Text) Then
            rrcd1.Fields("RataAnticipo").Value = RataAnticipo.Text
        Else
            rrcd1.Fields("RataAnticipo").Value = 0
        End If
        If Not IsNt(Scadenza1.Text) Then
            rrcd1.Fields("Scadenza1").Value = Scadenza1.Text
        Else
            rrcd1.Fields("Scadenza1").Value = 0
        End If
        If Not IsNt(Scadenza2.Text) Then
            rrcd1.Fields("Scadenza2").Value = Scadenza2.Text
        Else
            rrcd1.Fields("Scadenza2").Value = 0
        End If
        If Not IsNt(Scadenza3.Text) Then
            rrcd1.Fields("Scadenza3").Value = Scadenza3.Text
        Else
            rrcd1.Fields("Scadenza3").Value = 0
        End If
        If Not IsNt(Scadenza4.Text) Then
            rrcd1.Fields("Scadenza4").Value = Scadenza4.Text
        Else
            rrcd1.Fields("Scadenza4").Value = 0
        End If
        If Not IsNt(Scadenza5.Text) Then
            rrcd1.Fields("Scadenza5").Value = Scadenza5.Text
        Else
            rrcd1.Fields("Scadenza5").Value = 0
        End If
        If Not IsNt(Scadenza6.Text) Then
            rrcd1.Fields("Scadenza6").Value = Scadenza6.Text
        Else
            rrcd1.Fields("Scadenza6").Value = 0
        End If
        If Not IsNt(Scadenza7.Text) Then
            rrcd1.Fields("Scadenza7").Value = Scadenza7.Text
        Else
            rrcd1.Fields("Scadenza7").Value = 0
        End If
        If Not IsNt(Scadenza8.Text) Then
            rrcd1.Fields("Scadenza8").Value = Scadenza8.Text
        Else
            rrcd1.Fields("Scadenza8").Value = 0
        End If
        If Not IsNt(Scadenza9.Text) Then
            rrcd1.Fields("Scadenza9").Value = Scadenza9.Text
        Else
            rrcd1.Fields("Scadenza9").Value = 0
        End If
        If Not IsNt(Scadenza10.Text) Then
            rrcd1.Fields("Scadenza10").Value = Scadenza10.Text
        Else
            rrcd1.Fields("Scadenza10").Value = 0
        End If
        If Not IsNt(Scadenza11.Text) Then
            rrcd1.Fields("Scadenza11").Value = Scadenza11.Text
        Else
            rrcd1.Fields("Scadenza11").Value = 0
        End If
        If Not IsNt(Scadenza12.Text) Then
            rrcd1.Fields("Scadenza12").Value = Scadenza12.Text
        Else
            rrcd1.Fields("Scadenza12").Value = 0
        End If
        ' Payment type id comes from C_tipo, not from the combo text, which may hold a
        ' description.
        rrcd1.Fields("IdTipoRimessa").Value = C_tipo
        ' Writes the row; in the AddNew case this is the insert.
        rrcd1.Update()
        Call Close_rrcd()
        ' Clearing the id and the panel means the next save starts a new record unless a grid row
        ' is loaded again.
        C_idPagamento = 0
        Call Azzera()
        On Error Resume Next
        On Error Resume Next
        On Error Resume Next
        On Error Resume Next
        ' Reloads the grid so the saved row shows up, then restores the previous scroll position.
        Call Ridimensiona()
        Exit Sub
ErroreSalvataggio:
        ' Captures the exception before Resume, because Resume clears the Err object.
        Dim ErroreSalvataggioEx As Exception = Err.GetException()
        ' Resume leaves the error-handling state, which lets the cleanup below install its own On
        ' Error Resume Next.
        Resume RilascioSalvataggio
RilascioSalvataggio:
        On Error Resume Next
        ' Discards a pending AddNew or edit. Errors are ignored here so that a failed cleanup,
        ' such as on a recordset that never opened, cannot hide the original exception.
        rrcd1.CancelUpdate()
        Close_rrcd()
        On Error GoTo 0
        ' Rethrows to the caller; Descrizione_KeyPress has no handler of its own, so the exception
        ' leaves the key event.
        Throw ErroreSalvataggioEx
    End Sub
    ''' <summary>
    ''' Puts the panel into the state of a new, empty record: texts blank, RataAnticipo shown as
    ''' "0,00", and all three id fields set to 0.
    ''' </summary>
    Private Sub Azzera()
        Descrizione.Text = ""
        NRrate.Text = ""
        C_Decorrenza = 0
        RataAnticipo.Text = "0,00"
        Scadenza1.Text = ""
        Scadenza2.Text = ""
        Scadenza3.Text = ""
        Scadenza4.Text = ""
        Scadenza5.Text = ""
        Scadenza6.Text = ""
        Scadenza7.Text = ""
        Scadenza8.Text = ""
        Scadenza9.Text = ""
        Scadenza10.Text = ""
        Scadenza11.Text = ""
        Scadenza12.Text = ""
        C_tipo = 0
        C_idPagamento = 0
        IDDecorrenza.Text = ""
        IdTipoRimessa.Text = ""
    End Sub
    ''' <summary>
    ''' Copies the grid's current row into the controls and id fields; with no current row it does
    ''' nothing.
    ''' </summary>
    Private Sub Visualizza()
        If DataGrid1.CurrentRow Is Nothing Then Exit Sub
        Absolute_Position = DataGrid1.CurrentRow.Index
        ' From here a cell whose value cannot be converted, such as a DBNull going into a Text
        ' property, is skipped and the remaining fields are still filled.
        On Error Resume Next
        ' Cells are read by position for columns 0 (IDPagamento) and 3 (IDDecorrenza), so these
        ' indexes follow the column order of the SELECT in Ridimensiona.
        C_idPagamento = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value
        Descrizione.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Descrizione").Value
        NRrate.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("NRrate").Value
        C_Decorrenza = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(3).Value 'IDDecorrenza
        ' The combo shows the start rule's description, looked up by id through CaricaValore,
        ' instead of the raw id.
        IDDecorrenza.Text = CaricaValore("CondizioniPagamentoDecorrenza", "Descrizione", "Iddecorrenza", C_Decorrenza)
        RataAnticipo.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("RataAnticipo").Value
        Scadenza1.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Scadenza1").Value
        Scadenza2.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Scadenza2").Value
        Scadenza3.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Scadenza3").Value
        Scadenza4.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Scadenza4").Value
        Scadenza5.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Scadenza5").Value
        Scadenza6.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Scadenza6").Value
        Scadenza7.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Scadenza7").Value
        Scadenza8.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Scadenza8").Value
        Scadenza9.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Scadenza9").Value
        Scadenza10.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Scadenza10").Value
        Scadenza11.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Scadenza11").Value
        Scadenza12.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Scadenza12").Value
        ' The combo briefly gets the raw id, and C_tipo gets the same value; the next line then
        ' replaces the text with the payment type's description.
        IdTipoRimessa.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdTipoRimessa").Value
        C_tipo = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdTipoRimessa").Value ' IdTipoRimessa
        IdTipoRimessa.Text = CaricaValore("CondizioniPagamentoTipoIncasso", "Descrizione", "idtiporimessa", C_tipo)
        ' This chain keeps only an unbroken run of due fields starting at Scadenza1: the first
        ' blank field blanks every later one. For example, 30, blank, 90 becomes 30 alone, because
        ' the Scadenza2 check clears Scadenza3 through Scadenza12.
        If IsNt(Scadenza1.Text) Then
            Scadenza1.Text = ""
            Scadenza2.Text = ""
            Scadenza3.Text = ""
            Scadenza4.Text = ""
            Scadenza5.Text = ""
            Scadenza6.Text = ""
            Scadenza7.Text = ""
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza2.Text) Then
            Scadenza2.Text = ""
            Scadenza3.Text = ""
            Scadenza4.Text = ""
            Scadenza5.Text = ""
            Scadenza6.Text = ""
            Scadenza7.Text = ""
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza3.Text) Then
            Scadenza3.Text = ""
            Scadenza4.Text = ""
            Scadenza5.Text = ""
            Scadenza6.Text = ""
            Scadenza7.Text = ""
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza4.Text) Then
            Scadenza4.Text = ""
            Scadenza5.Text = ""
            Scadenza6.Text = ""
            Scadenza7.Text = ""
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza5.Text) Then
            Scadenza5.Text = ""
            Scadenza6.Text = ""
            Scadenza7.Text = ""
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza6.Text) Then
            Scadenza6.Text = ""
            Scadenza7.Text = ""
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza7.Text) Then
            Scadenza7.Text = ""
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza8.Text) Then
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza9.Text) Then
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza10.Text) Then
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza11.Text) Then
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza12.Text) Then
            Scadenza12.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Reloads the grid from SQL Server through the SqlClient connection cs. The whole method runs
    ''' under On Error Resume Next, so any step that fails is skipped and the rest still run.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next
        Apri_Cs()
        ' A new table for every load, so rows from the previous load are never merged into this
        ' one.
        CPAdo = New DataTable
        ComTab1 = cs.CreateCommand
        ' The column order of this SELECT fixes the grid indexes used below: 0 IDPagamento, 1
        ' Descrizione, 2 NRrate, 3 IDDecorrenza, 4 Decorrenza, 5 RataAnticipo, 6 to 17 Scadenza1
        ' to Scadenza12, 18 IdTipoRimessa, 19 Tipo.
        sql = "SELECT CondizioniPagamento.IDPagamento "
        sql = sql & ",CondizioniPagamento.Descrizione,"
        sql = sql & " CondizioniPagamento.NRrate,"
        sql = sql & "CondizioniPagamento.IDDecorrenza, "
        sql = sql & "CondizioniPagamentoDecorrenza.Descrizione as Decorrenza, "
        sql = sql & "CondizioniPagamento.RataAnticipo, "
        sql = sql & "CondizioniPagamento.Scadenza1, "
        sql = sql & "CondizioniPagamento.Scadenza2, "
        sql = sql & "CondizioniPagamento.Scadenza3, "
        sql = sql & "CondizioniPagamento.Scadenza4, "
        sql = sql & "CondizioniPagamento.Scadenza5, "
        sql = sql & "CondizioniPagamento.Scadenza6, "
        sql = sql & "CondizioniPagamento.Scadenza7, "
        sql = sql & "CondizioniPagamento.Scadenza8, "
        sql = sql & "CondizioniPagamento.Scadenza9, "
        sql = sql & "CondizioniPagamento.Scadenza10, "
        sql = sql & "CondizioniPagamento.Scadenza11, "
        sql = sql & "CondizioniPagamento.Scadenza12, "
        sql = sql & "CondizioniPagamento.IdTipoRimessa, "
        sql = sql & "CondizioniPagamentoTipoIncasso.Descrizione  as Tipo"
        ' Both joins are inner joins, so a condition row appears only when its start rule and its
        ' payment type both exist in the lookup tables.
        sql = sql & " FROM (CondizioniPagamentoDecorrenza "
        sql = sql & "INNER JOIN CondizioniPagamento ON CondizioniPagamentoDecorrenza.IDDecorrenza = CondizioniPagamento.IDDecorrenza) "
        sql = sql & "INNER JOIN CondizioniPagamentoTipoIncasso ON CondizioniPagamento.IdTipoRimessa = CondizioniPagamentoTipoIncasso.IdTipoRimessa"
        ' Rows are sorted by description.
        sql = sql & " order by CondizioniPagamento.Descrizione "
        ComTab1.CommandText = sql
        StringaExportDataGrid1 = ComTab1.CommandText
        CPAdo.Clear()
        ' Reads every row from the reader into the table; once this returns, the data no longer
        ' depends on the connection.
        CPAdo.Load(ComTab1.ExecuteReader)
        ComTab1.Dispose()
        DataGrid1.InitializeLifetimeService()
        ' Binding through a BindingSource generates one grid column per table column, in query
        ' order.
        Dim NuovaSorgente As BindingSource = New BindingSource(CPAdo, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = NuovaSorgente
        Dim weekColumn As DataGridViewColumn
        If Not DataGrid1.DataSource Is Nothing Then
            ' Applies a fixed 10.2-pixel font to every generated column.
            For Each weekColumn In DataGrid1.Columns
                weekColumn.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.GraphicsUnit.Pixel)
            Next
        End If
        ' RowTemplate only shapes rows the grid creates from now on, which is why the height is
        ' set right after binding.
        DataGrid1.RowTemplate.Height = 19
        ' The connection can close now because the DataTable holds its own copy of the rows.
        cs.Close()
        ' The grid and every column are made read-only, so records can be changed only through the
        ' edit panel and Salvataggio.
        DataGrid1.ReadOnly = True
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next
        ' Hides columns 5 to 18, the advance amount, the twelve due fields and the payment type
        ' id; Visualizza still reads them from the hidden cells.
        For i = 5 To 18
            DataGrid1.Columns(i).Visible = False
        Next
        sql = "SELECT CondizioniPagamento.IDPagamento "
        sql = sql & ",CondizioniPagamento.Descrizione,"
        sql = sql & " CondizioniPagamento.NRrate,"
        sql = sql & "CondizioniPagamento.IDDecorrenza, "
        sql = sql & "CondizioniPagamentoDecorrenza.Descrizione as Decorrenza, "
        sql = sql & "CondizioniPagamento.RataAnticipo, "
        ' Hides the two id columns, leaving Descrizione, NRrate, Decorrenza and Tipo visible.
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 200
        DataGrid1.Columns(2).Width = 60
        DataGrid1.Columns(3).Visible = False
        DataGrid1.Columns(4).HeaderText = "Decorrenza"
        DataGrid1.Columns(4).Width = 150
        DataGrid1.Columns(19).HeaderText = "Tipo Pagamento"

        On Error Resume Next
        ' Scrolls back to the row last loaded by Visualizza and selects it. If that index is now
        ' past the end, for example after the list got shorter, the out-of-range error is skipped
        ' and the grid stays at the top.
        If Not IsNt(Absolute_Position) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = Absolute_Position
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(Absolute_Position).Selected = True
        End If
    End Sub
    ''' <summary>
    ''' Double-click loads the row for editing and starts the keyboard sequence at the start-rule
    ''' combo.
    ''' </summary>
    Private Sub DataGrid1_DblClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        Visualizza()
        IDDecorrenza.Focus()
    End Sub
    ''' <summary>
    ''' On entering the description field CalcolaRate runs first; whenever a payment type text is
    ''' present it overwrites Descrizione, so a description typed earlier is lost.
    ''' </summary>
    Private Sub Descrizione_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
        On Error Resume Next
        CalcolaRate()
        ' Only if the description is still empty is a fallback built: the payment type text, then
        ' the start rule, then the due fields joined by two spaces.
        If IsNt(Descrizione.Text) Then
            Descrizione.Text = IdTipoRimessa.Text
            If Not IsNt(IDDecorrenza.Text) Then Descrizione.Text = Descrizione.Text & " " & IDDecorrenza.Text
            If Not IsNt(Scadenza1.Text) Then Descrizione.Text = Descrizione.Text & "  " & Scadenza1.Text
            If Not IsNt(Scadenza2.Text) Then Descrizione.Text = Descrizione.Text & "  " & Scadenza2.Text
            If Not IsNt(Scadenza3.Text) Then Descrizione.Text = Descrizione.Text & "  " & Scadenza3.Text
            If Not IsNt(Scadenza4.Text) Then Descrizione.Text = Descrizione.Text & "  " & Scadenza4.Text
            If Not IsNt(Scadenza5.Text) Then Descrizione.Text = Descrizione.Text & "  " & Scadenza5.Text
            If Not IsNt(Scadenza6.Text) Then Descrizione.Text = Descrizione.Text & "  " & Scadenza6.Text
            If Not IsNt(Scadenza7.Text) Then Descrizione.Text = Descrizione.Text & "  " & Scadenza7.Text
            If Not IsNt(Scadenza8.Text) Then Descrizione.Text = Descrizione.Text & "  " & Scadenza8.Text
            If Not IsNt(Scadenza9.Text) Then Descrizione.Text = Descrizione.Text & "  " & Scadenza9.Text
            If Not IsNt(Scadenza10.Text) Then Descrizione.Text = Descrizione.Text & "  " & Scadenza10.Text
        End If
        On Error Resume Next
        ' Selects all of the text, so typing replaces the proposed description.
        With Descrizione
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' Enter (13) or Tab (9) saves the record. Text over 50 characters is cut first; for example, a
    ''' 60-character description is saved as its first 50.
    ''' </summary>
    Private Sub Descrizione_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If Len(Descrizione.Text) > 50 Then Descrizione.Text = Mid(Descrizione.Text, 1, 50)
            Salvataggio()
            ' After the save, focus returns to the start-rule combo, ready for the next record.
            IDDecorrenza.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Fills both combos from their lookup tables, with the id columns as value members, then loads
    ''' the grid. Errors are ignored, so a failed combo load does not stop the grid load.
    ''' </summary>
    Private Sub CondizioniPagamento_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        On Error Resume Next
        CaricaCB(IDDecorrenza, "SELECT * from  CondizioniPagamentoDecorrenza order by Descrizione", "Descrizione", "iddecorrenza")
        CaricaCB(IdTipoRimessa, "SELECT * from  CondizioniPagamentoTipoIncasso order by descrizione", "Descrizione", "idtiporimessa")
        Ridimensiona()
    End Sub
    ''' <summary>
    ''' Enter or Tab in the start-rule combo moves on to the advance amount.
    ''' </summary>
    Private Sub IDDecorrenza_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles IDDecorrenza.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            RataAnticipo.Focus()
        End If
    End Sub
    ''' <summary>
    ''' SelectionChangeCommitted fires only on a user's choice, not on programmatic changes, so
    ''' C_tipo follows what the user picked; with no selected value nothing changes.
    ''' </summary>
    Private Sub IdTipoRimessa_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles IdTipoRimessa.SelectionChangeCommitted

        If IdTipoRimessa.SelectedValue Is Nothing Then
        Else
            C_tipo = IdTipoRimessa.SelectedValue
            Descrizione.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Stores the chosen start-rule id and shows its display text, so CalcolaRate and the fallback
    ''' description use the description rather than the id.
    ''' </summary>
    Private Sub IDDecorrenza_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles IDDecorrenza.SelectionChangeCommitted
        If IDDecorrenza.SelectedValue Is Nothing Then
        Else
            C_Decorrenza = IDDecorrenza.SelectedValue
            IDDecorrenza.Text = IDDecorrenza.GetItemText(IDDecorrenza.SelectedItem)
            RataAnticipo.Focus()
        End If
    End Sub
    ''' <summary>
    ''' F3 with no modifier keys (Shift is the modifier mask, 0 meaning none) opens the
    ''' CondizioniPagamentoDecorrenza form and hides this one. Ripeti is set so that the Activated
    ''' handler, when it finds TreatForms.Ripeti set, reloads the start-rule combo.
    ''' </summary>
    Private Sub IdDecorrenza_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles IDDecorrenza.KeyUp

        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.Shift
        If KeyCode = System.Windows.Forms.Keys.F3 And Shift = 0 Then
            Ripeti = True
            Cursor = System.Windows.Forms.Cursors.AppStarting
            TreatForms.LoadForm("CondizioniPagamentoDecorrenza", True)
            Me.Hide()
            Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Normalises the due fields and derives NRrate and Descrizione from them. For example, with
    ''' payment type text X, due fields 30 and 60 and start rule Y, the trace gives NRrate 1, then
    ''' "X a 30", then NRrate 2 and "X a 30-60", and finally "X a 30-60 Y".
    ''' </summary>
    Private Sub CalcolaRate()
        On Error Resume Next
        ' Same cascade as in Visualizza: after it runs, the filled due fields form one unbroken
        ' run from Scadenza1, so the last filled index is also the count of filled fields.
        If IsNt(Scadenza1.Text) Then
            Scadenza1.Text = ""
            Scadenza2.Text = ""
            Scadenza3.Text = ""
            Scadenza4.Text = ""
            Scadenza5.Text = ""
            Scadenza6.Text = ""
            Scadenza7.Text = ""
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza2.Text) Then
            Scadenza2.Text = ""
            Scadenza3.Text = ""
            Scadenza4.Text = ""
            Scadenza5.Text = ""
            Scadenza6.Text = ""
            Scadenza7.Text = ""
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza3.Text) Then
            Scadenza3.Text = ""
            Scadenza4.Text = ""
            Scadenza5.Text = ""
            Scadenza6.Text = ""
            Scadenza7.Text = ""
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza4.Text) Then
            Scadenza4.Text = ""
            Scadenza5.Text = ""
            Scadenza6.Text = ""
            Scadenza7.Text = ""
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza5.Text) Then
            Scadenza5.Text = ""
            Scadenza6.Text = ""
            Scadenza7.Text = ""
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza6.Text) Then
            Scadenza6.Text = ""
            Scadenza7.Text = ""
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza7.Text) Then
            Scadenza7.Text = ""
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza8.Text) Then
            Scadenza8.Text = ""
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza9.Text) Then
            Scadenza9.Text = ""
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza10.Text) Then
            Scadenza10.Text = ""
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza11.Text) Then
            Scadenza11.Text = ""
            Scadenza12.Text = ""
        End If
        If IsNt(Scadenza12.Text) Then
            Scadenza12.Text = ""
        End If
        ' The count starts at 1 even when Scadenza1 is blank, and it stays at 1 when the payment
        ' type text is empty, since the counting below runs only when that text is present.
        NRrate.Text = 1
        ' When the payment type text is present, Descrizione is rebuilt from scratch: type, " a ",
        ' the first due field, each further due field after a dash, then the start rule.
        If Not IsNt(IdTipoRimessa.Text) And IdTipoRimessa.Text <> "" Then
            Descrizione.Text = IdTipoRimessa.Text
            Descrizione.Text = Descrizione.Text & " a " & Scadenza1.Text
            If Not IsNt(Scadenza2.Text) Then
                NRrate.Text = 2
                Descrizione.Text = Descrizione.Text & "-" & Scadenza2.Text
            End If
            If Not IsNt(Scadenza3.Text) Then
                NRrate.Text = 3
                Descrizione.Text = Descrizione.Text & "-" & Scadenza3.Text
            End If
            If Not IsNt(Scadenza4.Text) Then
                NRrate.Text = 4
                Descrizione.Text = Descrizione.Text & "-" & Scadenza4.Text
            End If
            If Not IsNt(Scadenza5.Text) Then
                NRrate.Text = 5
                Descrizione.Text = Descrizione.Text & "-" & Scadenza5.Text
            End If
            If Not IsNt(Scadenza6.Text) Then
                NRrate.Text = 6
                Descrizione.Text = Descrizione.Text & "-" & Scadenza6.Text
            End If
            If Not IsNt(Scadenza7.Text) Then
                NRrate.Text = 7
                Descrizione.Text = Descrizione.Text & "-" & Scadenza7.Text
            End If
            If Not IsNt(Scadenza8.Text) Then
                NRrate.Text = 8
                Descrizione.Text = Descrizione.Text & "-" & Scadenza8.Text
            End If
            If Not IsNt(Scadenza9.Text) Then
                NRrate.Text = 9
                Descrizione.Text = Descrizione.Text & "-" & Scadenza9.Text
            End If
            If Not IsNt(Scadenza10.Text) Then
                NRrate.Text = 10
                Descrizione.Text = Descrizione.Text & "-" & Scadenza10.Text
            End If
            If Not IsNt(Scadenza11.Text) Then
                NRrate.Text = 11
                Descrizione.Text = Descrizione.Text & "-" & Scadenza11.Text
            End If
            If Not IsNt(Scadenza12.Text) Then
                NRrate.Text = 12
                Descrizione.Text = Descrizione.Text & "-" & Scadenza12.Text
            End If
            Descrizione.Text = Descrizione.Text & " " & IDDecorrenza.Text
        End If
    End Sub
    ''' <summary>
    ''' Selects the whole entry on focus, so typing replaces the current payment type.
    ''' </summary>
    Private Sub IdTipoRimessa_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles IdTipoRimessa.Enter
        With IdTipoRimessa
            .Select(0, Len(IdTipoRimessa.Text))
        End With
    End Sub
    ''' <summary>
    ''' Enter or Tab moves to the description only when IsNt is false for C_tipo, so the save step
    ''' is reached with a type chosen.
    ''' </summary>
    Private Sub IdTipoRimessa_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles IdTipoRimessa.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If Not IsNt(C_tipo) Then Descrizione.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Entering the installment field recomputes it from the due fields, so it shows the derived
    ''' count.
    ''' </summary>
    Private Sub NrRate_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles NRrate.Enter
        CalcolaRate()
    End Sub
    Private Sub RataAnticipo_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles RataAnticipo.Enter
        On Error Resume Next
        With RataAnticipo
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' Enter or Tab finishes the advance amount: non-blank text goes through ControllaVirgola and
    ''' then FormatNumber with two decimals in the current culture, so 5 becomes 5.00 or 5,00
    ''' depending on the decimal separator. Blank text is left as it is, and focus moves to
    ''' Scadenza1.
    ''' </summary>
    Private Sub RataAnticipo_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles RataAnticipo.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If Not IsNt(RataAnticipo.Text) Then
                If Not IsNt(RataAnticipo.Text) Then
                    ImportoConVirgola = RataAnticipo.Text
                    ControllaVirgola(ImportoConVirgola)
                    RataAnticipo.Text = FormatNumber(ImportoConVirgola, 2)
                Else
                    RataAnticipo.Text = "0,00"
                End If
            End If
            Scadenza1.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Due-field pattern: Enter or Tab recomputes, then a blank field ends the list by jumping to
    ''' the payment type combo, while a filled one moves on to the next due field.
    ''' </summary>
    Private Sub Scadenza1_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Scadenza1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            CalcolaRate()
            If IsNt(Scadenza1.Text) Then
                IdTipoRimessa.Focus()
            Else
                Scadenza2.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Scadenza10_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Scadenza10.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            CalcolaRate()
            If IsNt(Scadenza10.Text) Then
                IdTipoRimessa.Focus()
            Else
                Scadenza11.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Scadenza11_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Scadenza11.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            CalcolaRate()
            If IsNt(Scadenza11.Text) Then
                IdTipoRimessa.Focus()
            Else
                Scadenza12.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The last due field always moves on to the payment type combo.
    ''' </summary>
    Private Sub Scadenza12_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Scadenza12.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            CalcolaRate()
            IdTipoRimessa.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Leaving the last due field by mouse or by any other key also recomputes the count and
    ''' description.
    ''' </summary>
    Private Sub Scadenza12_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Scadenza12.Leave
        CalcolaRate()
        If IsNt(Scadenza12.Text) Then
            IdTipoRimessa.Focus()
        End If
    End Sub
    Private Sub Scadenza2_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Scadenza2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            CalcolaRate()
            If IsNt(Scadenza2.Text) Then
                IdTipoRimessa.Focus()
            Else
                Scadenza3.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Scadenza3_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Scadenza3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            CalcolaRate()
            If IsNt(Scadenza3.Text) Then
                IdTipoRimessa.Focus()
            Else
                Scadenza4.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Scadenza4_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Scadenza4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            CalcolaRate()
            If IsNt(Scadenza4.Text) Then
                IdTipoRimessa.Focus()
            Else
                Scadenza5.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Every due field recomputes on entry, so any gap left earlier is closed before editing, and
    ''' its text is then selected for overwriting.
    ''' </summary>
    Private Sub Scadenza1_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Scadenza1.Enter
        CalcolaRate()
        On Error Resume Next
        With Scadenza1
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Scadenza10_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Scadenza10.Enter
        CalcolaRate()
        On Error Resume Next
        With Scadenza10
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Scadenza11_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Scadenza11.Enter
        CalcolaRate()
        On Error Resume Next
        With Scadenza11
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Scadenza12_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Scadenza12.Enter
        CalcolaRate()
        On Error Resume Next
        With Scadenza12
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Scadenza2_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Scadenza2.Enter
        CalcolaRate()
        On Error Resume Next
        With Scadenza2
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Scadenza3_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Scadenza3.Enter
        CalcolaRate()
        On Error Resume Next
        With Scadenza3
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Scadenza4_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Scadenza4.Enter
        CalcolaRate()
        On Error Resume Next
        With Scadenza4
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Scadenza5_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Scadenza5.Enter
        CalcolaRate()
        On Error Resume Next
        With Scadenza5
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Scadenza6_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Scadenza6.Enter
        CalcolaRate()
        On Error Resume Next
        With Scadenza6
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Scadenza7_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Scadenza7.Enter
        CalcolaRate()
        On Error Resume Next
        With Scadenza7
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Scadenza8_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Scadenza8.Enter
        CalcolaRate()
        On Error Resume Next
        With Scadenza8
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Scadenza9_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Scadenza9.Enter
        CalcolaRate()
        On Error Resume Next
        With Scadenza9
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Scadenza5_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Scadenza5.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            CalcolaRate()
            If IsNt(Scadenza5.Text) Then
                IdTipoRimessa.Focus()
            Else
                Scadenza6.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Scadenza6_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Scadenza6.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            CalcolaRate()
            If IsNt(Scadenza6.Text) Then
                IdTipoRimessa.Focus()
            Else
                Scadenza7.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Scadenza7_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Scadenza7.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            CalcolaRate()
            If IsNt(Scadenza7.Text) Then
                IdTipoRimessa.Focus()
            Else
                Scadenza8.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Scadenza8_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Scadenza8.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            CalcolaRate()
            If IsNt(Scadenza8.Text) Then
                IdTipoRimessa.Focus()
            Else
                Scadenza9.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Scadenza9_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Scadenza9.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            CalcolaRate()
            If IsNt(Scadenza9.Text) Then
                IdTipoRimessa.Focus()
            Else
                Scadenza10.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Closes the form; an error raised while closing is swallowed by resuming at L0.
    ''' </summary>
    Private Sub Chiudi_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Chiudi.Click
        On Error GoTo L1
        Me.Close()
L0:
        Exit Sub
L1:
        Resume L0
    End Sub
    ''' <summary>
    ''' F12 resets the row template height; this affects only rows created afterwards, not the rows
    ''' already shown.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        Dim KeyCode As Short = eventArgs.KeyCode
        If KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
        Else
        End If
    End Sub

    ''' <summary>
    ''' When the form comes back after F3 and TreatForms.Ripeti is set, the flag is cleared and the
    ''' start-rule combo is reloaded, so rules added in the other form show up here.
    ''' </summary>
    Private Sub CondizioniPagamento_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        If TreatForms.Ripeti Then
            TreatForms.Ripeti = False
            CaricaCB(IDDecorrenza, "SELECT * from  CondizioniPagamentoDecorrenza order by Descrizione", "Descrizione", "iddecorrenza")
        End If
    End Sub
End Class
