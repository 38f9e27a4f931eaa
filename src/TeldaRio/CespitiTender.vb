' Maintains the CespitiProceduraAcquisti table of purchase-procedure ranges, where each row ties
' an area (Finanziatore), a good type (IdTipo) and a description to a Minimo–Massimo amount range.
' Double-clicking a grid row loads it into the editors and puts its id in C_tipo. Pressing Enter
' or Tab in Massimo calls Salvataggio, which inserts or updates the row; Azzera then clears the
' editors and Ridimensiona reloads the grid. Command1 deletes the loaded row, and Command2 copies
' a template series into the chosen area and type. The form-level fields carry state between these
' handlers, and focus moves tipo, then Minimo, then Massimo.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Data.SqlClient
Friend Class CespitiTender
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Id of the row being edited. Load and Azzera set it to 0, DataGrid1_DblClick sets it from the
    ''' grid's hidden id column, and Salvataggio tests it with IsNothing.IsNt to choose between
    ''' insert and update.
    ''' </summary>
    Dim C_tipo As Double
    Dim Command As New SqlClient.SqlCommand
    ''' <summary>
    ''' PosStart1 and PosDgv1 hold the first visible row and the current row at the last
    ''' double-click, so Ridimensiona can restore scroll and selection after rebuilding the grid.
    ''' </summary>
    Dim PosStart1 As Double
    Dim PosDgv1 As Double
    ''' <summary>
    ''' Ridimensiona sets this to the SQL text it last used to fill DataGrid1.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    Dim C_finanziatore As String
    ''' <summary>
    ''' CespitiTipoBene ID of the chosen type, set from DCTipoAcq or from the grid's hidden IdTipo
    ''' column.
    ''' </summary>
    Dim C_TipoAcq As Double
    Dim StatusStrip1 As New System.Windows.Forms.StatusStrip
    Dim FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        ' Requires a row id in C_tipo, which a grid double-click supplies.
        If IsNothing.IsNt(C_tipo) = True Then Exit Sub

        If MsgBox(S_SicuroCancella(), MsgBoxStyle.YesNo + MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        ' From here SQL errors are ignored, so the form is still cleared and the grid reloaded
        ' even if a delete fails.
        On Error Resume Next

        ' Runs before the selected row is deleted. It removes every row whose Descrizione is empty
        ' or blank. Rows with a NULL Descrizione stay, because a comparison with NULL is never true.
        Sql = "delete from CespitiProceduraAcquisti  where Descrizione = ''"
        ModuliUniversali.EseguiSqlComm(Sql)

        ' Only the loaded row goes; the id is numeric, so it is appended unquoted.
        Sql = "delete  from CespitiProceduraAcquisti  where ID=" & C_tipo
        ModuliUniversali.EseguiSqlComm(Sql)

        ' Azzera resets C_tipo, so the next save no longer targets the deleted id.
        Azzera()
        Ridimensiona()
    End Sub

    ''' <summary>
    ''' Copies the template rows (area 'Di supporto generale', type 1, in ascending Minimo order)
    ''' into the area and type chosen in the two combos. It copies descrizione, Minimo and Massimo
    ''' and gives each copy a fresh id. Both an area and a type must be chosen, and type 1 into area
    ''' ONG is refused.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Dim rrcdA As Recordset
        If IsNothing.IsNt(DCFinanziatore.Text) = True Then
            Exit Sub
        End If
        If IsNothing.IsNt(C_TipoAcq) = True Then
            Exit Sub
        End If
        If C_TipoAcq = 1 And DCFinanziatore.Text = "ONG" Then Exit Sub

        ' rrcdA and rrcd1 refer to the same recordset object, which is why rrcd1.Update below
        ' commits the row added through rrcdA.
        rrcdA = rrcd1
        rrcdA.Open("CespitiProceduraAcquisti", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        rrcd2.Open("select * from CespitiProceduraAcquisti where finanziatore like 'Di supporto generale' and idtipo = 1 order by minimo", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        Do Until rrcd2.EOF = True
            ' The max id is read again on each pass, after the previous Update, so consecutive
            ' copies get consecutive ids: with max id 41 and three template rows, the copies get
            ' 42, 43 and 44.
            rrcd3.Open("select max(id) as Id from CespitiProceduraAcquisti", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If rrcd3.EOF Then
                C_tipo = 1
            Else
                If IsNothing.IsNt(rrcdA.Fields("id").Value) = True Then
                    C_tipo = 1
                Else
                    C_tipo = rrcd3.Fields("id").Value + 1
                End If
            End If
            rrcd3.Close()

            rrcdA.AddNew()
            rrcdA.Fields("id").Value = C_tipo
            ' The area is stored by its text, cut to 60 characters.
            rrcdA.Fields("finanziatore").Value = Microsoft.VisualBasic.Left(DCFinanziatore.Text, 60)
            rrcdA.Fields("IdTipo").Value = C_TipoAcq

            rrcdA.Fields("descrizione").Value = rrcd2.Fields("descrizione").Value
            rrcdA.Fields("Minimo").Value = rrcd2.Fields("Minimo").Value
            rrcdA.Fields("Massimo").Value = rrcd2.Fields("Massimo").Value
            rrcd1.Update()
            rrcd2.MoveNext()
        Loop
        rrcdA = Nothing
        Close_rrcd()
        Azzera()
        Ridimensiona()
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the double-clicked row into the editors and records its id, area and type in the form
    ''' fields, so the next save updates that row. The scroll position and row index are saved
    ''' first, for Ridimensiona to restore.
    ''' </summary>
    Private Sub DataGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        If IsNothing.IsNt(DataGrid1.Rows.Count) = True Then Exit Sub
        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        If Not IsNothing.IsNt(DataGrid1.Rows.Count) Then

            ' Cells are read by the aliases Ridimensiona gives the query columns, so renaming an
            ' alias there breaks this lookup.
            C_tipo = CDbl(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("id").Value)
            C_finanziatore = CStr(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Area").Value) : DCFinanziatore.Text = C_finanziatore


            C_TipoAcq = CDbl(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdTipo").Value)
            ' The grid shows the type description, but the combo text is looked up again from
            ' CespitiTipoBene by the IdTipo value.
            DCTipoAcq.Text = CaricaValore("CespitiTipoBene", "Descrizione", "ID", C_TipoAcq)

            tipo.Text = CStr(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("descrizione").Value)

            ' Amounts are shown with two decimals in the current culture's format, the same form
            ' that Minimo_KeyPress and Massimo_KeyPress produce.
            Minimo.Text = FormatNumber(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Minimo").Value, 2)
            Massimo.Text = FormatNumber(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Massimo").Value, 2)

            tipo.Focus()

        End If
    End Sub

    ''' <summary>
    ''' The area choice is kept as text in C_finanziatore. The grid is reloaded and focus moves to
    ''' the type combo only when a value is present.
    ''' </summary>
    Private Sub DcFinanziatore_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCFinanziatore.SelectionChangeCommitted
        If DCFinanziatore.SelectedValue Is Nothing Then Exit Sub
        C_finanziatore = DCFinanziatore.SelectedValue
        DCFinanziatore.Text = DCFinanziatore.GetItemText(DCFinanziatore.SelectedItem)
        If Not IsNothing.IsNt(C_finanziatore) = True Then
            Ridimensiona()
            DCTipoAcq.Focus()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Fills the area combo with the four areas of BilancioAreeAttETS whose IdArea is 1, 2, 3 or 5,
    ''' ordered by IdArea, passing DescrArea for both named columns. It then puts the last chosen
    ''' area text back.
    ''' </summary>
    Private Sub CaricaDcAdoFinanziatore()
        Sql = "SELECT DescrArea FROM BilancioAreeAttETS WHERE IdArea =1 Or  IdArea =2 OR  IdArea =3 Or  IdArea =5 Order By IdArea"
        CaricaCB(DCFinanziatore, Sql, "DescrArea", "DescrArea")

        On Error Resume Next
        DCFinanziatore.Text = C_finanziatore

    End Sub
    Private Sub DcFinanziatore_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCFinanziatore.Enter
        With DCFinanziatore
            ' Selecting all the text on entry lets typing replace the current value; the other
            ' editors do the same.
            Me.DCFinanziatore.Select(0, Len(DCFinanziatore.Text))
        End With
    End Sub
    Private Sub DcFinanziatore_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCFinanziatore.KeyPress
        ' Enter works like committing a choice: with an area set, the grid is reloaded and focus
        ' goes to the type combo.
        If Asc(e.KeyChar) = System.Windows.Forms.Keys.Enter Then
            If Not IsNothing.IsNt(C_finanziatore) = True Then
                Ridimensiona()
                DCTipoAcq.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the type combo from CespitiTipoBene sorted by Descrizione, with ID as the value
    ''' column, then shows the description for C_TipoAcq. An empty C_TipoAcq is turned into 0 first.
    ''' </summary>
    Private Sub CaricaDcTipoAcq()
        If IsNothing.IsNt(C_TipoAcq) = True Then C_TipoAcq = 0
        Sql = "SELECT  "
        Sql = Sql & vbCrLf & " ID, "
        Sql = Sql & vbCrLf & " Descrizione "
        Sql = Sql & vbCrLf & " From CespitiTipoBene "
        Sql = Sql & vbCrLf & " ORDER BY Descrizione"

        CaricaCB(DCTipoAcq, Sql, "Descrizione", "ID")

        On Error Resume Next
        DCTipoAcq.Text = CaricaValore("CespitiTipoBene", "Descrizione", "ID", C_TipoAcq)

    End Sub
    Private Sub DcTipoAcq_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCTipoAcq.SelectionChangeCommitted
        If DCTipoAcq.SelectedValue Is Nothing Then Exit Sub
        ' C_TipoAcq takes the combo's value, the CespitiTipoBene ID, not its text.
        C_TipoAcq = DCTipoAcq.SelectedValue
        DCTipoAcq.Text = DCTipoAcq.GetItemText(DCTipoAcq.SelectedItem)
        If Not IsNothing.IsNt(C_TipoAcq) = True Then tipo.Focus()
    End Sub
    Private Sub DcTipoAcq_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCTipoAcq.Enter
        With DCTipoAcq
            Me.DCTipoAcq.Select(0, Len(DCTipoAcq.Text))
        End With
    End Sub
    Private Sub DcTipoAcq_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCTipoAcq.KeyPress
        If Asc(e.KeyChar) = System.Windows.Forms.Keys.Enter Then
            If Not IsNothing.IsNt(C_TipoAcq) = True Then
                ' Reads the description for the held ID again, so the combo text matches C_TipoAcq
                ' even if something else was typed.
                DCTipoAcq.Text = CaricaValore("CespitiTipoBene", "Descrizione", "ID", C_TipoAcq)
                tipo.Focus()
            End If
        End If
    End Sub


    ''' <summary>
    ''' The combos are filled before the first grid load, and C_tipo starts at 0, so no row counts
    ''' as loaded.
    ''' </summary>
    Private Sub CespitiTender_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        CaricaDcTipoAcq()
        CaricaDcAdoFinanziatore()

        Ridimensiona()

        On Error Resume Next
        C_tipo = 0

    End Sub
    ''' <summary>
    ''' Writes the editors to CespitiProceduraAcquisti. A validation failure sets Errore to True and
    ''' returns, and Massimo_KeyPress checks Errore before clearing the form. A row id in C_tipo
    ''' reopens and overwrites that row; otherwise a new row is added.
    ''' </summary>
    Private Sub Salvataggio()
        Dim rs As Recordset

        If IsNothing.IsNt(tipo.Text) = True Then
            Errore = True

            tipo.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(Massimo.Text) = True Then
            Errore = True
            Massimo.Focus()
            Exit Sub
        End If
        ' A name is refused only within the row's own area and type: DUPLICA SERIE copies the same names into other areas.
        If TabellaParam("select id from CespitiProceduraAcquisti where Descrizione like @p0 and Finanziatore = @p1 and IdTipo = @p2 and not id = @p3", _
                        Controlla_Likestringa(CStr(tipo.Text)), DCFinanziatore.Text, C_TipoAcq, C_tipo).Rows.Count > 0 Then
            MsgBox(S_WarnDescription)
            Errore = True
            Exit Sub
        End If

        ' For a new row the id is max(id) + 1, or 1 when the table is empty and max returns NULL.
        If IsNothing.IsNt(C_tipo) = True Then
            rs = rrcd1
            rs.Open("select max(id) as Id from CespitiProceduraAcquisti", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

            If rs.EOF Then
                C_tipo = 1
            Else
                If IsNothing.IsNt(rs.Fields("id").Value) = True Then
                    C_tipo = 1
                Else
                    C_tipo = rs.Fields("id").Value + 1
                End If
            End If
            rs.Close() : rs = Nothing

            ' The whole table is opened only to get an updatable recordset on which to call
            ' AddNew.
            Sql = "select * from CespitiProceduraAcquisti "
            rrcd1.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()
            rrcd1.Fields("id").Value = C_tipo
        Else
            Sql = "select * from CespitiProceduraAcquisti  where id=" & C_tipo
            rrcd1.Open(Sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            rrcd1.MoveFirst()
        End If

        ' Finanziatore keeps the first 50 characters of the area text.
        rrcd1.Fields("finanziatore").Value = Microsoft.VisualBasic.Left(DCFinanziatore.Text, 50)
        rrcd1.Fields("IdTipo").Value = C_TipoAcq
        rrcd1.Fields("descrizione").Value = tipo.Text

        ' Minimo and Massimo are assigned as their formatted text, so the recordset field does the
        ' conversion.
        rrcd1.Fields("Minimo").Value = Minimo.Text
        rrcd1.Fields("Massimo").Value = Massimo.Text

        rrcd1.Update()
        Close_rrcd()
        ' Only the grid reload ignores errors; a failure above still reaches the caller.
        On Error Resume Next
        Ridimensiona()
    End Sub


    Private Sub CespitiTender_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub

    Private Sub Minimo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Minimo.Enter
        With Minimo
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter or Tab formats Minimo to two decimals, turning a non-numeric entry into 0, and moves
    ''' to Massimo. Nothing is saved here.
    ''' </summary>
    Private Sub Minimo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Minimo.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNumeric(Minimo.Text) = True Then
                ImportoConVirgola = Minimo.Text
                ControllaVirgola(ImportoConVirgola)
                Minimo.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                Minimo.Text = FormatNumber(0, 2)
            End If
            Massimo.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Massimo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Massimo.Enter
        With Massimo
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' Enter or Tab formats Massimo and saves. The form is cleared, the grid reloaded and the
    ''' cursor returned to tipo only when Salvataggio leaves Errore False. A non-numeric entry is
    ''' set to 0 and nothing is saved.
    ''' </summary>
    Private Sub Massimo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Massimo.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNumeric(Massimo.Text) = True Then
                ImportoConVirgola = Massimo.Text
                ControllaVirgola(ImportoConVirgola)
                Massimo.Text = FormatNumber(ImportoConVirgola, 2)
                ' Errore is reset before each save because Salvataggio only ever sets it to True.
                Errore = False
                Salvataggio()

                If Errore = False Then
                    Azzera()
                    Ridimensiona()
                    tipo.Focus()
                End If

            Else
                Massimo.Text = FormatNumber(0, 2)
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Tipo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tipo.Enter
        With tipo
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub tipo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles tipo.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter on an empty description keeps focus here; otherwise Apostrofo is applied to the
        ' text before moving to Minimo.
        If KeyAscii = 13 Then
            If IsNothing.IsNt(tipo.Text) = True Then
                Exit Sub
            End If
            tipo.Text = Apostrofo(tipo.Text)
            Minimo.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Clears the editors but keeps the area and type choices, so several rows can be entered in
    ''' turn for the same area and type.
    ''' </summary>
    Private Sub Azzera()
        tipo.Text = ""
        C_tipo = 0
        ' The default amounts are written with a comma as the decimal separator.
        Minimo.Text = "0,00"
        Massimo.Text = "0,00"

    End Sub
    ''' <summary>
    ''' Rebuilds DataGrid1 from CespitiProceduraAcquisti joined to CespitiTipoBene, so a row whose
    ''' IdTipo has no match in CespitiTipoBene does not appear. Rows are ordered by area, type,
    ''' Minimo, Massimo and description.
    ''' </summary>
    Private Sub Ridimensiona()

        Sql = "SELECT  "
        Sql = Sql & vbCrLf & " CPA.id "
        Sql = Sql & vbCrLf & " ,CPA.Finanziatore as Area "
        Sql = Sql & vbCrLf & " ,CespitiTipoBene.Descrizione as Tipo"
        Sql = Sql & vbCrLf & " ,CPA.Descrizione as Descrizione"
        Sql = Sql & vbCrLf & " ,CPA.Minimo"
        Sql = Sql & vbCrLf & " ,CPA.Massimo"
        Sql = Sql & vbCrLf & " ,CPA.IdTipo"
        Sql = Sql & vbCrLf & " FROM "
        Sql = Sql & vbCrLf & " CespitiProceduraAcquisti CPA "
        Sql = Sql & vbCrLf & " INNER JOIN  CespitiTipoBene ON CPA.IdTipo = CespitiTipoBene.ID"

        Sql = Sql & vbCrLf & " order by "
        Sql = Sql & vbCrLf & " CPA.Finanziatore"
        Sql = Sql & vbCrLf & " ,CespitiTipoBene.Descrizione"
        Sql = Sql & vbCrLf & " ,CPA.Minimo"
        Sql = Sql & vbCrLf & " ,CPA.Massimo"
        Sql = Sql & vbCrLf & " ,CPA.Descrizione "

        On Error Resume Next

        ' The query runs on cs, which is closed again once the table is loaded.
        Apri_Cs()

        Dim DTB As System.Data.DataTable
        Dim Bs As System.Windows.Forms.BindingSource

        DTB = New System.Data.DataTable

        Command = cs.CreateCommand
        Command.CommandText = Sql
        StringaExportDataGrid1 = Command.CommandText

        DTB.Clear()
        DTB.Load(Command.ExecuteReader)

        Command.Dispose()
        DataGrid1.InitializeLifetimeService()


        ' Binding through a BindingSource, together with the auto-filter header cells set below,
        ' gives each column a filter drop-down.
        Bs = New System.Windows.Forms.BindingSource(DTB, Nothing)

        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = Bs

        If DataGrid1.DataSource IsNot Nothing Then
            Dim Col As DataGridViewColumn
            For Each Col In DataGrid1.Columns
                Col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(Col.HeaderCell)
                Col.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.RowTemplate.Height = 19

        cs.Close()

        DataGrid1.ReadOnly = True
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next

        ' Column indexes follow the SELECT order: 0 id and 6 IdTipo are hidden, 1 is Area, 2 Tipo
        ' and 3 Descrizione, while 4 Minimo and 5 Massimo are right-aligned as amounts.
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 200
        DataGrid1.Columns(2).Width = 100
        DataGrid1.Columns(3).Width = 200
        DataGrid1.Columns(4).Width = 100
        DataGrid1.Columns(5).Width = 100
        DataGrid1.Columns(6).Visible = False

        DataGrid1.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        On Error Resume Next

        ' With an empty grid these row accesses fail and On Error Resume Next skips them.
        ' Otherwise the selection saved at the last double-click is restored by index, so after
        ' rows are added or removed it may mark a different row.
        DataGrid1.Rows(0).Selected = False
        If Not IsNothing.IsNt(PosDgv1) Then

            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If


    End Sub
    Private Sub DataGrid1_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next

        If DataGrid1 Is Nothing Then Exit Sub


        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then

            ' F12 resets the template height, which applies to rows created afterwards, such as
            ' those of the next reload.
            DataGrid1.RowTemplate.Height = 19

        Else

        End If

    End Sub


End Class
