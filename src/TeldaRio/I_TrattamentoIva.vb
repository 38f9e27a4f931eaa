' Maintains the IvaTrattamento table: a grid lists the rows whose Tipo is between 2 and 90, a
' double-click copies one row into the edit controls, and leaving the description box writes the
' controls back through the ADODB recordset rrcd1. Enter or Tab moves the user through the
' controls in a fixed order: Combo4 for the type, then Aliquota, Sigla, Detrazione and
' Descrizione. C_tipo and N_riga carry the type and the record id between Visualizza, Salvataggio
' and Azzera. PosDgv2 and PosStart2 remember the grid's row and scroll position so that each
' reload in Ridimensiona can restore them. A save happens only when Sigla starts with one of the
' accepted prefixes. Clicking a DetrazioneIva cell in the grid bypasses the edit controls and
' updates that flag with direct SQL.
Imports System.Data.SqlClient

Friend Class I_TrattamentoIva
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Ridimensiona replaces this command with one created from cs on every reload and disposes of
	''' it once the rows are loaded.
	''' </summary>
	Dim Command02 As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand()
	''' <summary>
	''' Index of the current grid row, taken before a reload so the same row can be selected again
	''' afterwards.
	''' </summary>
	Dim PosDgv2 As Integer
	''' <summary>
	''' Index of the first visible grid row, restored after a reload so the grid does not jump back
	''' to the top.
	''' </summary>
	Dim PosStart2 As Integer
	''' <summary>
	''' Holds the text of the last query Ridimensiona ran.
	''' </summary>
	Dim StringaExportDataGrid2 As String
	''' <summary>
	''' Treatment type being edited. Types 2, 6 and 7 keep the Aliquota text in the Aliquota column,
	''' and every other type keeps it in Articolo.
	''' </summary>
	Private C_tipo As Double
	''' <summary>
	''' IdNum of the row loaded by Visualizza. Salvataggio passes it to IsNt to choose between
	''' adding a record and updating an existing one.
	''' </summary>
	Private N_riga As Double
	''' <summary>
	''' Scratch value that holds the rounded rate used to build a proposed Sigla.
	''' </summary>
	Private Stringa As String
	Private StatusStrip1 As System.Windows.Forms.StatusStrip = New System.Windows.Forms.StatusStrip()
	Private FilterStatusLabel As System.Windows.Forms.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()

	''' <summary>
	''' Opens rrcd1 either on the whole table (to append a record) or on the single row with IdNum =
	''' N_riga (to edit it). It copies the controls into the fields, then closes the recordset,
	''' clears the form and reloads the grid. The error handler is set only after Open, so a failure
	''' in Open is not caught here.
	''' </summary>
	Private Sub Salvataggio()

        If IsNt(N_riga) Then
            TblInput = "select * from Ivatrattamento"
            ' The keyset cursor and the pessimistic lock give an
            ' updatable recordset for AddNew and Update.
            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()
        Else
            TblInput = "select * from Ivatrattamento where IdNum = " & N_riga
            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.MoveFirst()
        End If

        On Error GoTo AnnullaSalvataggio
		rrcd1.Fields.Item("Sigla").Value = Sigla.Text
		rrcd1.Fields.Item("descrizione").Value = Descrizione.Text
		' Checked is 1 and Unchecked is 0, so the flag is stored as -1 when checked and 0 when
		' not. Ridimensiona casts it to Bit for display.
		rrcd1.Fields.Item("DetrazioneIva").Value = DetrazioneIva.CheckState * -1
		rrcd1.Fields.Item("quotadetrazione").Value = Detrazione.Text
		rrcd1.Fields.Item("tipo").Value = C_tipo
		' The same rule is applied when reading back in Visualizza, so the column that is not used
		' is always written as 0.
		If C_tipo = 2 Or C_tipo = 6 Or C_tipo = 7 Then
			rrcd1.Fields.Item("Aliquota").Value = Aliquota.Text
			rrcd1.Fields.Item("Articolo").Value = 0
		Else
			rrcd1.Fields.Item("Aliquota").Value = 0
			rrcd1.Fields.Item("Articolo").Value = Aliquota.Text
		End If
		rrcd1.Update()
        On Error GoTo 0
        Close_rrcd()
        Azzera()
        ' Once the record is saved, errors raised while reloading the grid are ignored.
        On Error Resume Next
        Ridimensiona()
        ' Keeps the success path from falling into the handler below.
        Exit Sub
AnnullaSalvataggio:
        ' Discards the pending AddNew or field edits before the recordset is closed, so a failed
        ' save leaves the table unchanged.
        rrcd1.CancelUpdate()
        Close_rrcd()
        MsgBox(S_WrongData)

    End Sub

    ''' <summary>
    ''' Runs under Resume Next, so a step that fails is skipped and its control keeps its previous
    ''' content. Cells 5 and 7 are read by position and depend on the SELECT order in Ridimensiona:
    ''' IdNum 0, Sigla 1, Tipo 2, Articolo 3, Aliquota 4, Descrizione 5, DetrazioneIva 6,
    ''' QuotaDetrazione 7.
    ''' </summary>
    Private Sub Visualizza()
        On Error Resume Next
        If IsNt(DataGrid2.Rows.Count) Then Exit Sub
        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = DataGrid2.CurrentRow.Index
        ' Cell 0 is IdNum, so a row that has no id is not loaded.
        If IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells(0).Value) Then Exit Sub
        N_riga = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("IdNum").Value
        C_tipo = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("tipo").Value
        Sigla.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("Sigla").Value
        ' The combo shows the description looked up for the type rather than the numeric type
        ' code.
        Combo4.Text = CaricaValore("ivatipotrattamento", "descrizione", "tipo", C_tipo)
        ' When a row is loaded, the box shows the stored flag, and type 6 always shows it checked.
        DetrazioneIva.CheckState = System.Windows.Forms.CheckState.Unchecked
        If DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("DetrazioneIva").Value Then DetrazioneIva.CheckState = System.Windows.Forms.CheckState.Checked
        If C_tipo = 2 Or C_tipo = 6 Or C_tipo = 7 Then
            Aliquota.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("Aliquota").Value
            If C_tipo = 6 Then DetrazioneIva.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ' TriState.False omits the leading zero, so an Articolo value of 0.5 is shown as ".50"
            ' with two decimals.
            Aliquota.Text = FormatNumber(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("Articolo").Value, 2, TriState.False)

        End If
        Descrizione.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells(5).Value
        Detrazione.Text = FormatNumber(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells(7).Value, 2)

    End Sub

    ''' <summary>
    ''' Azzera resets the inputs to their defaults: no type, a deduction of 100,00 and both
    ''' deduction controls enabled. N_riga is reset to 0, so the next save adds a record.
    ''' </summary>
    Private Sub Azzera()
        DetrazioneIva.Enabled = True
        Detrazione.Enabled = True
        Aliquota.Text = ""
        C_tipo = 0
        N_riga = 0
        Sigla.Text = ""
        ' Sets a prompt text rather than a selection, which matches C_tipo being 0.
        With Combo4
            .Text = "Seleziona"
        End With
        Descrizione.Text = ""
        DetrazioneIva.CheckState = System.Windows.Forms.CheckState.Unchecked
        Detrazione.Text = FormatNumber(100, 2)
    End Sub
    ''' <summary>
    ''' Reloads the grid into a new TrattamentoIva DataTable bound through a BindingSource. Each
    ''' header cell is wrapped in a DataGridViewAutoFilterColumnHeaderCell. Every step runs under
    ''' Resume Next, so a failure in formatting or in restoring the position does not stop the
    ''' reload.
    ''' </summary>
    Private Sub Ridimensiona()

        On Error Resume Next
        TblInput = "SELECT "
        TblInput += "IdNum"
        TblInput += ", IvaTrattamento.Sigla"
        TblInput += ", IvaTrattamento.Tipo"
        TblInput += ",Articolo"
        TblInput += ", Aliquota"
        TblInput += ", Descrizione"
        ' The Bit cast turns the stored -1 into 1, so the column binds as a boolean and shows as a
        ' check box.
        TblInput += ", Cast(DetrazioneIva as Bit) As DetrazioneIva"
        TblInput += ", QuotaDetrazione"
        TblInput += " From IvaTrattamento"
        ' Uses the same 2 to 90 range as the type list loaded into Combo4, so every listed row has
        ' a type the combo can show.
        TblInput += " where IvaTrattamento.Tipo between 2 and 90 "
        ' IdNum comes second, so rows that share a Sigla keep a stable order across reloads.
        TblInput += " ORDER BY Sigla, IdNum, Articolo, Aliquota, Tipo, DetrazioneIva, QuotaDetrazione"


        Apri_Cs()
        TrattamentoIva = New DataTable
        Command02 = cs.CreateCommand
        Command02.CommandText = TblInput
        StringaExportDataGrid2 = Command02.CommandText

        TrattamentoIva.Clear()
        TrattamentoIva.Load(Command02.ExecuteReader())

        Command02.Dispose()
        DataGrid2.InitializeLifetimeService()
        Dim Src2 As New System.Windows.Forms.BindingSource(TrattamentoIva, Nothing)

        DataGrid2.ReadOnly = False

        DataGrid2.DataSource = Src2
        If Not (DataGrid2.DataSource Is Nothing) Then
            Dim Column As DataGridViewColumn

            For Each Column In DataGrid2.Columns
                Column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(Column.HeaderCell)
                Column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, System.Drawing.GraphicsUnit.Pixel)
            Next
        End If
        DataGrid2.RowTemplate.Height = 19
        cs.Close()
        DataGrid2.ReadOnly = True
        ' Columns 4 (Aliquota) and 7 (QuotaDetrazione) are addressed by index, so changing the
        ' SELECT order would format the wrong columns.
        DataGrid2.Columns(7).DefaultCellStyle.Format = "#,##0.00"
        DataGrid2.Columns(4).DefaultCellStyle.Format = "#,##0.00"
        DataGrid2.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid2.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        For i = 1 To DataGrid2.Columns.Count - 1
            DataGrid2.Columns(i).ReadOnly = True
        Next
        ' IdNum and Tipo are hidden but stay in the grid, because Visualizza and the cell click
        ' handler read them by name.
        DataGrid2.Columns(0).Visible = False
        DataGrid2.Columns(2).Visible = False
        DataGrid2.Columns(1).Width = 70
        DataGrid2.Columns(3).Width = 70
        DataGrid2.Columns(4).Width = 70
        DataGrid2.Columns(5).Width = 150
        DataGrid2.Columns(6).Width = 70
        DataGrid2.Columns(7).Width = 70
        On Error Resume Next
        ' If the reload returned fewer rows, the remembered index can be out of range. The
        ' resulting error is swallowed, leaving the default selection.
        If Not IsNt(PosDgv2) Then
            DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2
            DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = 0
            DataGrid2.Rows(0).Selected = 0
            DataGrid2.Rows(PosDgv2).Selected = 1
        End If

    End Sub

    ''' <summary>
    ''' Selecting the whole text makes the first keystroke replace the old value. The other Enter
    ''' handlers do the same.
    ''' </summary>
    Private Sub Aliquota_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Aliquota.Enter
        With Aliquota
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' On Enter (13) or Tab (9), a rate type is formatted to two decimals. If the text is not
    ''' numeric, FormatNumber sets Err, so focus stays here instead of moving on to Sigla.
    ''' </summary>
    Private Sub Aliquota_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Aliquota.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            If C_tipo = 2 Or C_tipo = 6 Or C_tipo = 7 Then
                Aliquota.Text = FormatNumber(Aliquota.Text, 2, TriState.False)

            Else
                Aliquota.Text = Aliquota.Text
            End If

            If Err.Number > 0 Then
                Aliquota.Focus()
            Else
                Sigla.Focus()
            End If
        End If
        ' The key is passed through unchanged, and Handled is set only for a zero character, so
        ' Enter and Tab still reach the box.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Combo4_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles Combo4.SelectionChangeCommitted
        If Combo4.Text Is Nothing Then Exit Sub
        ' The committed item's value becomes the type code used by every later branch on C_tipo.
        C_tipo = Combo4.SelectedValue
        Combo4.Text = Combo4.GetItemText(Combo4.SelectedItem)

        Aliquota.Focus()
    End Sub

    Private Sub Combo4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo4.Enter
        With Combo4
            .Select(0, Len(.Text))
        End With

    End Sub

    Private Sub Combo4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            ' Enter or Tab moves on only once a type has been chosen.
            If Not IsNt(C_tipo) Then
                Aliquota.Focus()
            End If

        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' For types 2, 6 and 7 the rate is rounded to a whole number, the deduction flag is checked,
    ''' and the quota is forced to 0,00 and disabled. Other types get two decimals. This handler
    ''' never re-enables Detrazione; only Azzera does.
    ''' </summary>
    Private Sub Combo4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo4.Leave
        On Error Resume Next
        If Not IsNt(C_tipo) Then
            If C_tipo = 2 Or C_tipo = 6 Or C_tipo = 7 Then
                Aliquota.Text = FormatNumber(Aliquota.Text, 0, TriState.False)
                DetrazioneIva.CheckState = System.Windows.Forms.CheckState.Checked
                Detrazione.Text = FormatNumber(0, 2)
                Detrazione.Enabled = False
            Else
                Aliquota.Text = FormatNumber(Aliquota.Text, 2, TriState.False)
                DetrazioneIva.Enabled = True
            End If
        End If

    End Sub
    Private Sub Detrazione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Detrazione.Enter
        With Detrazione
            .Select(0, Len(.Text))
        End With

    End Sub

    ''' <summary>
    ''' Closing the form triggers FormClosed, which calls Back_Form.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click

        Me.Close()
    End Sub


    ''' <summary>
    ''' Remembers the position, loads the row into the controls and starts the edit sequence at the
    ''' type combo.
    ''' </summary>
    Private Sub DataGrid2_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid2.DoubleClick
        If IsNt(DataGrid2.Rows.Count) Then Exit Sub

        On Error Resume Next
        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = DataGrid2.CurrentRow.Index
        Visualizza()
        Combo4.Focus()
    End Sub

    ''' <summary>
    ''' In Like, "_" is a literal character and the comparison is case-sensitive, so "I_22" passes
    ''' while "I22" or "i_22" sends focus back to Sigla. When the box is empty, the description is
    ''' proposed as the type's description, a space, the rounded rate and "%", for example a rate of
    ''' 22 gives "... 22%".
    ''' </summary>
    Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
        If Not Sigla.Text Like "I_*" And Not Sigla.Text Like "N_*" And Not Sigla.Text Like "E_*" And Not Sigla.Text Like "Es_*" And Not Sigla.Text Like "F_*" And Not Sigla.Text Like "P_*" Then
            Sigla.Focus()
            Exit Sub
        End If
        On Error Resume Next
        If IsNt(Descrizione.Text) Then
            Descrizione.Text = CaricaValore("ivatipotrattamento", "descrizione", "tipo", C_tipo) & " " & Math.Round(CDbl(Aliquota.Text), 0) & "%"
        End If
        With Descrizione
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If Not Sigla.Text Like "I_*" And Not Sigla.Text Like "N_*" And Not Sigla.Text Like "E_*" And Not Sigla.Text Like "Es_*" And Not Sigla.Text Like "F_*" And Not Sigla.Text Like "P_*" Then
                Sigla.Focus()
                Exit Sub
            End If
            ' Moving focus to Combo4 makes this box lose focus, which triggers Descrizione_Leave
            ' and so the save.
            Combo4.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Leaving this box is what saves the record. With an invalid Sigla it warns, rebuilds Sigla as
    ''' the type's own Sigla plus "_" plus the rounded rate, and returns to Sigla. With a valid
    ''' Sigla it saves and goes back to Combo4 for the next entry.
    ''' </summary>
    Private Sub Descrizione_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Leave
        If Not Sigla.Text Like "I_*" And Not Sigla.Text Like "N_*" And Not Sigla.Text Like "E_*" And Not Sigla.Text Like "Es_*" And Not Sigla.Text Like "F_*" And Not Sigla.Text Like "P_*" Then
            MsgBox(S_WrongData)
            On Error Resume Next
            Stringa = ""
            Stringa = Math.Round(CDbl(Aliquota.Text), 0)
            If Not IsNt(C_tipo) Then Sigla.Text = CaricaValore("IvaTipoTrattamento", "Sigla", "Tipo", C_tipo) & "_"
            Sigla.Text = Sigla.Text & Stringa
            Sigla.Focus()
        Else
            Salvataggio()
            Combo4.Focus()
        End If
    End Sub
    Private Sub Detrazione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Detrazione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Descrizione.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Text that is not numeric is left as typed, because the formatting error is ignored.
    ''' </summary>
    Private Sub Detrazione_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Detrazione.Leave
        On Error Resume Next


        Detrazione.Text = FormatNumber(Detrazione.Text, 2)
    End Sub
    Private Sub DetrazioneIva_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DetrazioneIva.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then

            Detrazione.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Loads the grid before filling Combo4 with the types from 2 to 90, ordered by description.
    ''' </summary>
    Private Sub I_TrattamentoIva_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Text = F_Versione()
        On Error Resume Next

        Ridimensiona()

        sql = "SELECT  Tipo, Descrizione as descrizione"
        sql = sql & vbCrLf & " From IvaTipoTrattamento where tipo between 2 and 90 order by descrizione"
        CaricaCB(Combo4, sql, "descrizione", "Tipo")

    End Sub
    Private Sub I_TrattamentoIva_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Back_Form()
    End Sub
    ''' <summary>
    ''' Without a type, focus is sent to Combo4 first, because the proposed Sigla needs the type.
    ''' The rounded rate is cut to three characters, so a rate of 1234 contributes "123".
    ''' </summary>
    Private Sub Sigla_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sigla.Enter
        On Error Resume Next
        If IsNt(C_tipo) Then
            Combo4.Focus()
            Exit Sub
        End If
        On Error Resume Next
        Stringa = ""
        Stringa = Math.Round(CDbl(Aliquota.Text), 0)
        If Len(Stringa) > 3 Then
            Stringa = Mid(Stringa, 1, 3)
        Else
            Stringa = Math.Round(CDbl(Aliquota.Text), 0)
        End If
        If IsNt(Sigla) Then
            If Not IsNt(C_tipo) Then Sigla.Text = CaricaValore("IvaTipoTrattamento", "Sigla", "Tipo", C_tipo) & "_"
            Sigla.Text = Sigla.Text & Stringa
        End If
        With Sigla
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' On Enter or Tab with an invalid prefix, Sigla is rebuilt from the type and the rate, and a
    ''' warning is shown. With a valid prefix, focus moves to Detrazione, or to Descrizione
    ''' depending on Err.
    ''' </summary>
    Private Sub Sigla_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Sigla.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If Not Sigla.Text Like "I_*" And Not Sigla.Text Like "N_*" And Not Sigla.Text Like "E_*" And Not Sigla.Text Like "Es_*" And Not Sigla.Text Like "F_*" And Not Sigla.Text Like "P_*" Then
                On Error Resume Next
                Stringa = ""
                Stringa = Math.Round(CDbl(Aliquota.Text), 0)
                If Not IsNt(C_tipo) Then Sigla.Text = CaricaValore("IvaTipoTrattamento", "Sigla", "Tipo", C_tipo) & "_"
                Sigla.Text = Sigla.Text & Stringa
                MsgBox(S_WrongData)
            Else
                On Error Resume Next
                Detrazione.Focus()
                If Not IsNt(Err.Number) Then Descrizione.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = 1
    End Sub

    Private Sub DataGrid2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid2.KeyUp
        On Error Resume Next
        If DataGrid2 Is Nothing Then Exit Sub
        ' RowTemplate.Height applies to rows the grid creates later, not to rows already shown.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid2.RowTemplate.Height = 19
        Else

        End If
    End Sub
    ''' <summary>
    ''' A click on a DetrazioneIva cell writes whatever integer ControllaCheckCell returns straight
    ''' into that row, keyed by IdNum, instead of the -1 that Salvataggio stores. The grid is then
    ''' reloaded and the remembered row reselected. Clicks on a header row (RowIndex below 0) do
    ''' nothing.
    ''' </summary>
    Private Sub DataGrid2_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGrid2.CellMouseClick
        On Error Resume Next
        If DataGrid2 Is Nothing Then Exit Sub
        If IsNt(DataGrid2.Rows.Count) Then Exit Sub
        Dim NomeColonna As String = DataGrid2.Columns(e.ColumnIndex).Name
        If e.RowIndex < 0 Then Exit Sub
        Dim I As Integer
        Select Case LCase(NomeColonna)
            Case "detrazioneiva"
                I = ControllaCheckCell(DataGrid2, e.ColumnIndex)
                PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
                PosDgv2 = DataGrid2.CurrentRow.Index
                sql = "update IvaTrattamento set DetrazioneIva= " & I
                sql = sql & vbCrLf & " where  idNum=" & DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idnum").Value
                EseguiSqlComm(sql)
                On Error Resume Next
                Ridimensiona()

                On Error Resume Next
                DataGrid2.Rows(0).Selected = 0
                If Not IsNt(PosDgv2) Then
                    DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2
                    DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = 0
                    DataGrid2.Rows(0).Selected = 0
                    DataGrid2.Rows(PosDgv2).Selected = 1
                End If
        End Select


    End Sub

End Class
