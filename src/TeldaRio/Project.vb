' A Windows form that creates or edits one row of the progetti table through an ADODB recordset
' held in rrcd1. On load it fills the state, sector and area combos, clears the fields with Azzera
' and, unless IsNothing.IsNt reports Id_Progetto empty, reads that row with Visualizza. Enter and
' Tab keystrokes walk focus from Tipo through the title, the start, end and extension dates,
' state, location, kind of project, area and sector, ending on the save button. The combos only
' show text; the keys picked in them live in C_Stato, C_settore and C_Area between events until
' Salvataggio checks the fields, writes the row and reports failure through the shared Errore
' flag. Closing the form hands control back through TreatForms.Back_Form.
Imports ADODB
Friend Class Project
	Inherits System.Windows.Forms.Form
    Public WithEvents ElencoSedeSecondaria As DataTable = New DataTable
    Public WithEvents Elenco As DataTable = New DataTable
	Dim ComOpt3 As New SqlClient.SqlCommand
	Dim StringaExportDataGrid3 As String
	Dim PosStart3 As Double
	Dim PosDgv3 As Double
	Dim Command As New SqlClient.SqlCommand
	Dim StringaExportDataGrid1 As String
	Dim PosStart1 As Double
	Dim PosDgv1 As Double
	Dim C_Sede As Double
	Dim NumberReport As Double
	Dim C_Conto As Double
	Dim C_Periodo As Integer
	Dim C_Valuta As Double
	Dim i As Double
	Dim C_finanziatore As Double
	Dim sql As String
	Dim C_sede_old As Double
	Dim C_settore As Double
	Dim C_Numero_old As String
	''' <summary>
	''' C_Stato, with C_settore and C_Area, holds the key that Salvataggio writes; each is set by
	''' the matching combo's SelectionChangeCommitted or by Visualizza, and turned back into display
	''' text through CaricaValore.
	''' </summary>
	Dim C_Stato As Double
	Dim C_ProgettoPrincipale As Double
	Dim Description_old As String
	Dim C_SedeSecondaria As Double
	Dim C_Area As Double
	Dim DataComodo As Date
	Dim DataTemp1 As Date
	Dim DataTemp2 As Date
	Dim DataTemp3 As Date
    Dim DataTemp5 As Date
	Dim DayOfYear As Integer
	Dim C_IdData As Integer
	Private StatusStrip1 As New StatusStrip()
	Private FilterStatusLabel As New ToolStripStatusLabel()
	Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")
    ''' <summary>
    ''' Blanks the text boxes and zeroes the keys, then redraws the combo texts from those keys.
    ''' C_settore and C_Area are not reset here, so the sector and area combos keep showing the last
    ''' keys chosen.
    ''' </summary>
    Private Sub Azzera()
        C_finanziatore = 0
        C_Sede = 0
        Tipo.text = ""
        Description_old = ""
        Iddatestart.text = ""
        Iddateend.text = ""
        ProjectLocation.Text = ""
        Kindofproject.text = ""
        C_ProgettoPrincipale = 0
        IdDateProroga.text = ""
        DataComboStato.Text = ""
        C_Stato = 0
        ' Salvataggio writes the literal 1001 to IdValutaReport rather than reading this field.
        C_Valuta = 1001
        C_Sede = 0
        C_Conto = 0
        C_sede_old = 0
        C_Numero_old = 0
        C_ProgettoPrincipale = 0
        titolobreve.Text = ""
        DataComboStato.Text = CaricaValoriControlli.CaricaValore("stati", "descstato", "idstato", C_Stato)
        AxDataCombo1.Text = CaricaValoriControlli.CaricaValore("Settori", "tipo", "Idsettore", C_settore)
        DcAreaBil.Text = CaricaValoriControlli.CaricaValore("BilancioAreeAttETS", "Capitolo + ') ' + DescrArea AS AreaA", "IdArea", C_Area)
        DataComboStato.Text = CaricaValoriControlli.CaricaValore("stati", "descstato", "idstato", C_Stato)
    End Sub
	''' <summary>
	''' Loads the row whose id is Id_Progetto into the controls. Empty columns are skipped, so those
	''' controls keep what Azzera left; an empty IdStato falls back to the global default
	''' Id_StatoGlobale.
	''' </summary>
	Private Sub Visualizza()
		' rrcd1 is shared with Salvataggio and must be closed before it is opened again.
		ModuliUniversali.Close_rrcd()
		If IsNothing.IsNt(Id_Progetto) Then Exit Sub
		' Resume Next in the handler shows the message and carries on with the next statement, so
		' one unreadable column does not stop the remaining fields from loading.
		On Error GoTo ErrDb1
		sql = "select * from progetti where id= " & Id_Progetto
		rrcd1.Open(sql, CN, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		If Not IsNothing.IsNt(rrcd1.Fields("Type").Value) Then Tipo.Text = rrcd1.Fields("Type").Value
		If Not IsNothing.IsNt(rrcd1.Fields("titolobreve").Value) Then titolobreve.text = rrcd1.Fields("titolobreve").Value
        If Not IsNothing.IsNt(rrcd1.Fields("iddatestart").Value) Then Iddatestart.text = rrcd1.Fields("iddatestart").Value
        If Not IsNothing.IsNt(rrcd1.Fields("iddateend").Value) Then Iddateend.text = rrcd1.Fields("iddateend").Value
        If Not IsNothing.IsNt(rrcd1.Fields("IdDateProroga").Value) Then IdDateProroga.text = rrcd1.Fields("IdDateProroga").Value
        If Not IsNothing.IsNt(rrcd1.Fields("ProjectLocation").Value) Then ProjectLocation.Text = rrcd1.Fields("ProjectLocation").Value
        If Not IsNothing.IsNt(rrcd1.Fields("kindofproject").Value) Then Kindofproject.text = rrcd1.Fields("kindofproject").Value
		' FormatNumber yields a two-decimal string (3 becomes "3.00") that converts back into the
		' Double key.
		If Not IsNothing.IsNt(rrcd1.Fields("IdSettore").Value) Then C_settore = FormatNumber(rrcd1.Fields("IdSettore").Value, 2)
		If Not IsNothing.IsNt(rrcd1.Fields("IdStato").Value) Then C_Stato = rrcd1.Fields("IdStato").Value Else C_Stato = Id_StatoGlobale
		C_Area = rrcd1.Fields("idareabil").Value
		rrcd1.Close()
		DataComboStato.Text = ""
		DataComboStato.Text = CaricaValoriControlli.CaricaValore("stati", "descstato", "idstato", C_Stato)
		DcAreaBil.Text = CaricaValoriControlli.CaricaValore("BilancioAreeAttETS", "Capitolo + ') ' + DescrArea AS AreaA", "IdArea", C_Area)
		AxDataCombo1.Text = CaricaValoriControlli.CaricaValore("Settori", "tipo", "Idsettore", C_settore)
		Exit Sub
ErrDb1: 
		MsgBox(Err.Description)
		Resume Next
	End Sub

	Private Sub Check2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		On Error Resume Next
		DcAreaBil.Focus()
	End Sub

    Private Sub DcAreaBil_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcAreaBil.SelectionChangeCommitted

        ' A commit with no selected item leaves C_Area unchanged.
        If DcAreaBil.SelectedValue Is Nothing Then Exit Sub

        C_Area = DcAreaBil.SelectedValue
        ' Rewriting Text with the item's display text keeps the visible text in step with the
        ' stored key.
        DcAreaBil.Text = DcAreaBil.GetItemText(DcAreaBil.SelectedItem)
        AxDataCombo1.Focus()

    End Sub

	Private Sub DcAreaBil_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcAreaBil.Enter
		DcAreaBil.Select(0, Len(DcAreaBil.Text))
	End Sub

	Private Sub DcAreaBil_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcAreaBil.KeyPress
		' Enter is 13 and Tab is 9; focus moves on to the sector combo only when C_Area is not
		' empty.
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			If Not IsNothing.IsNt(C_Area) Then AxDataCombo1.Focus()
		End If
	End Sub

	''' <summary>
	''' Saves, then clears the form. When an existing record was being edited, the form also closes
	''' and Id_Progetto goes back to 0. A save that a check or a failed write stopped (Errore) leaves the form as typed.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		Salvataggio()
		If Errore Then Exit Sub
		Azzera()
        ' Id_Progetto still holds the edited key at this point because Azzera does not touch it,
        ' so a new record keeps the form open for the next entry.
        If Not IsNothing.IsNt(Id_Progetto) Then
            Id_Progetto = 0
            Me.Close()
        End If
        Tipo.Focus()
	End Sub

	Private Sub Command13_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command13.Click
        ' Resetting Id_Progetto closes without saving and makes the next opening start blank.
        Id_Progetto = 0
		Me.Close()
	End Sub

	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		Azzera()
		' With Id_Progetto at 0, the next save inserts a new row instead of updating the last one.
		Id_Progetto = 0
		Tipo.Focus()
	End Sub

    Private Sub AxDataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxDataCombo1.SelectionChangeCommitted

        If AxDataCombo1.SelectedValue Is Nothing Then Exit Sub

        C_settore = AxDataCombo1.SelectedValue
        AxDataCombo1.Text = AxDataCombo1.GetItemText(AxDataCombo1.SelectedItem)
        ' Choosing a sector is what enables saving.
        Command1.Enabled = True
        Command1.Focus()

    End Sub

	Private Sub AxDataCombo1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AxDataCombo1.Enter
		' Refreshes the text from C_settore so the box shows the stored key even after typing.
		If Not IsNothing.IsNt(C_settore) Then AxDataCombo1.Text = CaricaValoriControlli.CaricaValore("Settori", "tipo", "idSettore", C_settore)
		With AxDataCombo1
			.Select(0, Len(.Text))
		End With
	End Sub

	Private Sub AxDataCombo1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AxDataCombo1.KeyPress
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            Command1.Enabled = True
            Command1.Focus()
		End If
	End Sub

    Private Sub DataComboStato_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataComboStato.SelectionChangeCommitted

        If DataComboStato.SelectedValue Is Nothing Then Exit Sub

        C_Stato = DataComboStato.SelectedValue
        DataComboStato.Text = DataComboStato.GetItemText(DataComboStato.SelectedItem)
        ProjectLocation.Focus()

    End Sub

	Private Sub DataComboStato_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataComboStato.Enter
		' Only when a C_Sede is set and no state is chosen yet does entering the combo fill in a
		' state.
		If Not IsNothing.IsNt(C_Sede) And IsNothing.IsNt(C_Stato) Then
			' The elencosedi lookup for idsede 0 is tested with Not; in that branch the same
			' lookup supplies C_Stato, otherwise the global default Id_StatoGlobale is used.
			If Not CaricaValoriControlli.CaricaValore("elencosedi", "idstato", "idsede", 0) Then C_Stato = CaricaValoriControlli.CaricaValore("elencosedi", "idstato", "idsede", 0) Else C_Stato = Id_StatoGlobale
			On Error Resume Next
			DataComboStato.Text = ""
			If Not IsNothing.IsNt(C_Stato) Then DataComboStato.Text = CaricaValoriControlli.CaricaValore("stati", "descstato", "idstato", C_Stato)
		End If
	End Sub

	Private Sub DataComboStato_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataComboStato.KeyPress
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			ProjectLocation.Focus()
		End If
	End Sub

	Private Sub Project_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error Resume Next
		TreatForms.Back_Form()
	End Sub

	Private Sub IdDateEnd_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Iddateend.Enter
		With Iddateend
			.Select(0, Len(.Text))
		End With
	End Sub

	''' <summary>
	''' Formatta_data rewrites DataPiatta and sets S_Errore1. When S_Errore1 comes back True, the
	''' formatted text replaces the entry and focus moves on; when it is False and the text is not
	''' empty, the text is selected for retyping.
	''' </summary>
	Private Sub Iddateend_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Iddateend.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Or KeyAscii = 9 Then
			Dim DataPiatta As String = Iddateend.Text
			Dim S_Errore1 As Boolean
			Formatta_data(DataPiatta, S_Errore1)
			If S_Errore1 = False And Not IsNothing.IsNt(DataPiatta) Then
				Iddateend.SelectionStart = 0
				Iddateend.SelectionLength = Len(Iddateend.Text)
				Iddateend.Focus()
			ElseIf S_Errore1 = True Then 
				Iddateend.Text = DataPiatta
				' An end date before the start date sends focus back to the start, for example
				' start 10/05 and end 01/05; otherwise focus goes to the extension date.
				If CDate(Iddatestart.Text) > CDate(Iddateend.Text) Then
					Iddatestart.Focus()
				Else
					IdDateProroga.Focus()
				End If
			End If
		End If
		' KeyChar is written back from KeyAscii; a KeyAscii of 0 would swallow the key.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub IdDateProroga_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IdDateProroga.Enter
		' An empty extension date defaults to the end date on entry, so an unextended project only
		' needs Enter to pass.
		If Not IsNothing.IsNt(Iddateend.Text) And IsNothing.IsNt(IdDateProroga.Text) Then IdDateProroga.Text = Iddateend.Text
		With IdDateProroga
			.Select(0, Len(.Text))
		End With
	End Sub

	Private Sub IdDateProroga_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles IdDateProroga.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Or KeyAscii = 9 Then
			Dim DataPiatta As String = IdDateProroga.Text
			Dim S_Errore1 As Boolean
			Formatta_data(DataPiatta, S_Errore1)
			If S_Errore1 = False And Not IsNothing.IsNt(DataPiatta) Then
				IdDateProroga.SelectionStart = 0
				IdDateProroga.SelectionLength = Len(IdDateProroga.Text)
				IdDateProroga.Focus()
			ElseIf S_Errore1 = True Then 
				IdDateProroga.Text = DataPiatta
				' Checks run in order: an extension before the start returns to the start, an
				' empty one stays, and one before the end returns to the start. For example, start
				' 01/01, end 30/06 and extension 31/03 sends focus back to the start; otherwise
				' focus goes to the state combo.
				If CDate(Iddatestart.Text) > CDate(IdDateProroga.Text) Then
					Iddatestart.Focus()
				ElseIf IsNothing.IsNt(IdDateProroga.Text) Then 
					IdDateProroga.Focus()
				ElseIf CDate(Iddateend.Text) > CDate(IdDateProroga.Text) Then 
					Iddatestart.Focus()
				Else
					DataComboStato.Focus()
				End If
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub IdDateStart_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Iddatestart.Enter
		With Iddatestart
			.Select(0, Len(.Text))
		End With
	End Sub

	Private Sub Iddatestart_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Iddatestart.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Or KeyAscii = 9 Then
			Dim DataPiatta As String = Iddatestart.Text
			Dim S_Errore1 As Boolean
			Formatta_data(DataPiatta, S_Errore1)
			' The start date has no empty-text test, so a failed format always keeps focus here.
			If S_Errore1 = False Then
				Iddatestart.SelectionStart = 0
				Iddatestart.SelectionLength = Len(Iddatestart.Text)
				Iddatestart.Focus()
			ElseIf S_Errore1 = True Then 
				Iddatestart.Text = DataPiatta
                Iddateend.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub KindOfProject_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Kindofproject.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 9 Then
			' Tab moves to the area combo only once a kind of project is typed.
			If Not IsNothing.IsNt(Kindofproject.Text) Then DcAreaBil.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub ProjectLocation_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ProjectLocation.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 9 Then
			If Not IsNothing.IsNt(ProjectLocation.Text) Then Kindofproject.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub ProjectLocation_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If ProjectLocation.text = "" Then
			ProjectLocation.Focus()
		End If
	End Sub

    ''' <summary>
    ''' Checks the fields in order and stops at the first failure with a message and Errore set,
    ''' before any recordset is opened. It then inserts or updates the progetti row and, for a new
    ''' row, derives its id.
    ''' </summary>
    Private Sub Salvataggio()
        Errore = False
        If Not IsNumeric(C_Area) Then
            MsgBox(S_NonCompleto)
            Errore = True : Exit Sub
        End If
        If IsNothing.IsNt(Tipo.text) Then
            MsgBox(S_NonCompleto)
            Errore = True : Exit Sub
        End If
        If IsNothing.IsNt(titolobreve.text) Then
            MsgBox(S_NonCompleto)
            titolobreve.Focus()
            Errore = True : Exit Sub
        End If
        If Not IsDate(Iddatestart.text) Then
            MsgBox(S_WrongDate)
            Iddatestart.Focus()
            Errore = True : Exit Sub
        End If
        If Not IsDate(Iddateend.text) Then
            MsgBox(S_WrongDate)
            Iddateend.Focus() : Errore = True : Exit Sub
        End If
        If Not IsDate(IdDateProroga.text) Then
            MsgBox(S_WrongDate)
            IdDateProroga.Focus() : Errore = True : Exit Sub
        End If
        If IsNothing.IsNt(C_Stato) Then
            MsgBox(S_NonCompleto)
            DataComboStato.Focus() : Errore = True : Exit Sub
        End If
        If IsNothing.IsNt(C_Area) Then
            MsgBox(S_NonCompleto)
            DcAreaBil.Focus() : Errore = True : Exit Sub
        End If

        Me.Cursor = Cursors.UpArrow
        ' An empty Id_Progetto opens the query for id 0 to get an editable recordset with the
        ' table's columns, then AddNew starts the new row; otherwise the existing row is opened
        ' and made current.
        If IsNothing.IsNt(Id_Progetto) Then
            TblInput = "select * from progetti  where id=0"
            rrcd1.Open(TblInput, CN, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()
        Else
            TblInput = "select * from progetti  where id=" & Id_Progetto
            rrcd1.Open(TblInput, CN, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            rrcd1.MoveFirst()
        End If
        Dim S_titolo As String
        S_titolo = Trim(titolobreve.Text)
        ' The short title is cut to its first 30 characters, so a 42-character title loses its
        ' last 12.
        If Len(S_titolo) > 30 Then S_titolo = Mid(S_titolo, 1, 30)

        rrcd1.Fields("Type").Value = Trim(Tipo.Text)
        rrcd1.Fields("titolobreve").Value = Trim(S_titolo)

        Dim mData As Date
        If IsDate(Iddatestart.text) Then
            mData = Iddatestart.text
            rrcd1.Fields("iddatestart").Value = mData
        End If
        If IsDate(Iddateend.text) Then
            mData = Iddateend.text
            rrcd1.Fields("iddateend").Value = mData
        End If
        If IsDate(IdDateProroga.text) Then
            mData = IdDateProroga.text
            rrcd1.Fields("IdDateProroga").Value = mData
        End If

        ' From here on, a failing field assignment or Update is shown and stops the save (ErrDb1).
        On Error GoTo ErrDb1
        rrcd1.Fields("ProjectLocation").Value = ProjectLocation.Text
        ' idSede always comes from the global Id_sedeglobale, not from C_Sede.
        rrcd1.Fields("idSede").Value = Id_sedeglobale
        rrcd1.Fields("idSTato").Value = C_Stato
        rrcd1.Fields("idSettore").Value = C_settore
        rrcd1.Fields("IdValutaReport").Value = 1001
        ' This overwrites the untrimmed value set a few lines above.
        rrcd1.Fields("ProjectLocation").Value = Trim(ProjectLocation.Text)
        rrcd1.Fields("kindofproject").Value = Trim(Kindofproject.Text)
        rrcd1.Fields("idareabil").Value = C_Area
        rrcd1.Update()
        ' The first Update gives a new row its idnum; an empty id is then built as idnum * 100 +
        ' Id_sedeglobale (idnum 57 at sede 3 gives 5703) and saved by the second Update. Existing
        ' rows keep their id.
        If IsNothing.IsNt(rrcd1.Fields("id").value) Then rrcd1.Fields("id").Value = rrcd1.Fields("idnum").Value * 100 + Id_sedeglobale
        rrcd1.Update()
        rrcd1.Close()
        Me.Cursor = Cursors.Default
        Me.Cursor = Cursors.Default
        Exit Sub
' A failed write is shown; Errore tells Command1 to keep the form as typed, and the edit is
' cancelled and the recordset closed.
ErrDb1:
        MsgBox(Err.Description)
        Errore = True
        ' Resume Chiudi clears the error state before the cleanup runs.
        Resume Chiudi
Chiudi:
        ' Errors are ignored from here so that CancelUpdate with no pending edit, or Close on a
        ' recordset that is not open, cannot re-enter the handler.
        On Error Resume Next
        rrcd1.CancelUpdate()
        rrcd1.Close()
        Me.Cursor = Cursors.Default
    End Sub
	Private Sub Titolobreve_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles titolobreve.Enter
		With titolobreve
			.Select(0, Len(.Text))
		End With
	End Sub

	Private Sub Titolobreve_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles titolobreve.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Or KeyAscii = 9 Then
			Iddatestart.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub Titolobreve_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles titolobreve.Leave
		' Non-empty titles pass through Controlla_stringa_S on leaving, so Salvataggio sees the
		' processed text.
		If Not IsNothing.IsNt(titolobreve.text) Then titolobreve.Text = Controlla_stringa_S(titolobreve.Text)
	End Sub

	''' <summary>
	''' Fills the three combos, clears the form, and loads the row when Id_Progetto is set. The
	''' state combo is filled before On Error Resume Next, so only its failure reaches the caller.
	''' </summary>
	Private Sub Project_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		CaricaValoriControlli.CaricaCB((DataComboStato), "SELECT * FROM stati order by descstato", "descstato", "idstato")
		On Error Resume Next
		' Azzera below resets C_Stato to 0, so a new project starts with no state until
		' DataComboStato_Enter or a selection sets one.
		C_Stato = Id_StatoGlobale
		CaricaValoriControlli.CaricaCB((AxDataCombo1), "Select *   from settori", "Tipo", "idsettore")
		sql = "SELECT    IdArea, Capitolo + ') ' + DescrArea AS AreaA"
		sql = sql & vbCrLf & " FROM    BilancioAreeAttETS"
		' Only areas 1 to 5 are offered, ordered by their displayed "Capitolo) DescrArea" text.
		sql = sql & vbCrLf & " WHERE     (IdArea BETWEEN 1 AND 5)"
		sql = sql & vbCrLf & " ORDER BY AreaA"

		CaricaValoriControlli.CaricaCB((DcAreaBil), sql, "AreaA", "IdArea")

		Azzera()
        If Not IsNothing.IsNt(Id_Progetto) Then
            Visualizza()
            ' Visualizza has already set these texts; they are redrawn here from the keys it
            ' loaded.
            AxDataCombo1.Text = CaricaValoriControlli.CaricaValore("Settori", "tipo", "Idsettore", C_settore)
            DcAreaBil.Text = CaricaValoriControlli.CaricaValore("BilancioAreeAttETS", "Capitolo + ') ' + DescrArea AS AreaA", "IdArea", C_Area)
            DataComboStato.Text = CaricaValoriControlli.CaricaValore("stati", "descstato", "idstato", C_Stato)
        End If
		On Error Resume Next
	End Sub
	Private Sub Tipo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Tipo.Enter
		With Tipo
			.Select(0, Len(.Text))
		End With
	End Sub

	''' <summary>
	''' Enter or Tab moves from the type box to the short title, the first step of the focus chain.
	''' </summary>
	Private Sub tipo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Tipo.KeyPress
		Dim KeyAscii As Short = Asc(e.KeyChar)
		If KeyAscii = 13 Or KeyAscii = 9 Then
			titolobreve.Focus()
		End If
		e.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			e.Handled = True
		End If
	End Sub
End Class
