' Maintains the user rights table AbilitazioneAccessi: the grid lists users, clicking a row copies
' that user's rights into the checkboxes, pressing Enter in the name box unlocks editing,
' cmdUpdate inserts or updates the row through rrcd1, and Ctrl+D in the grid deletes it. Id_Utente
' is the state these handlers share: it holds the selected row's IdNum, chooses between insert and
' update, and is the user left out of the administrator checks. The save, clear and delete paths
' all refuse to go on when the change would leave no administrator. After a save or a delete,
' ridimensiona reloads the grid and Azzera empties and locks the editing controls.
Imports adodb
Imports Microsoft.Office.Interop


Friend Class Login
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' IdNum of the row last clicked in the grid. Azzera sets it to 0, and the result of IsNt on it
	''' decides whether cmdUpdate_Click adds a row or updates the row with this IdNum.
	''' </summary>
	Dim Id_Utente As Double
	   
	''' <summary>
	''' Created from cs when the form is built; ridimensiona replaces it with a new command on each
	''' call because it disposes the previous one after running it.
	''' </summary>
	Dim Command01 As SqlClient.SqlCommand = cs.CreateCommand
    Private PosDgv1 As Integer
    Private PosStart1 As Integer
    Private StringaExportDataGrid1 As String
	

	''' <summary>
	''' Reloads AbilitazioneAccessi into elenco and binds it to DataGrid1 through a BindingSource,
	''' so the grid lists users ordered by Administrator and then NomeUtente. Only the user name
	''' stays visible; every other column is hidden but keeps its value for DataGrid1_ClickEvent.
	''' Called on load and after each save or delete.
	''' </summary>
	Private Sub ridimensiona()
       

        On Error Resume Next
		'Fa in modo che il datagrid inizializzi

		Call Apri_Cs
		' A fresh command is needed here because the one from the previous call was disposed once
		' its reader had been loaded.
		Command01 = cs.CreateCommand
		Command01.CommandText = "SELECT IdNum, NomeUtente, PaswUtente, Administrator, A_Inserisci, A_Cancella, A_Iva, A_Bilancio, A_Personale, A_ArchivioStoria, A_PFinanza, A_Synchro, A_EmettiPagamenti, A_Progetta, Disabilita FROM AbilitazioneAccessi ORDER BY Administrator, NomeUtente"
		
		StringaExportDataGrid1 = Command01.CommandText
		elenco.Clear()
		' elenco is cleared first, so a reload replaces the rows instead of appending them.
		elenco.Load(Command01.ExecuteReader)
		Command01.Dispose()
		DataGrid1.InitializeLifetimeService()
		Dim _DataView1 As BindingSource = New BindingSource(elenco, Nothing)
		DataGrid1.ReadOnly = False
		DataGrid1.DataSource = _DataView1
		If DataGrid1.DataSource IsNot Nothing Then
			For Each col As DataGridViewColumn In DataGrid1.Columns
				' Each column header is wrapped in an auto-filter header cell, keeping the
				' column's original header cell inside it.
				col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
				col.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
			Next
		End If

		DataGrid1.AutoResizeColumns()
		DataGrid1.AutoResizeRows()
        ' The rows are already copied into elenco when this close runs, so the grid keeps showing
        ' them afterwards.
        cs.Close()


		DataGrid1.Refresh()
        DataGrid1.ReadOnly = True
        ' Indexes follow the SELECT list: 0 is IdNum, 1 is NomeUtente, and from 2 onwards come
        ' PaswUtente, the rights columns and Disabilita.
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).HeaderText = "      Utente"
        DataGrid1.Columns(1).Width = 270

        For i = 2 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).Visible = False
        Next

        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next

    End Sub

	''' <summary>
	''' Clears all rights of the user in the form, after checking that this does not leave the
	''' system without an administrator. Only the checkboxes change; nothing is written until
	''' cmdUpdate is pressed, which this handler enables and focuses.
	''' </summary>
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
       
        ' Controllo che ci sia almeno un amministratore 
		TblInput = "select Administrator from "
		TblInput = TblInput & " AbilitazioneAccessi"
		TblInput = TblInput & " where "
		TblInput = TblInput & " administrator  = 1"
		' When a user is selected, that user is left out of the count, so the query finds only the
		' other administrators.
		If Not IsNt(Id_Utente) Then
			TblInput = TblInput & " and not IdNum = " & Id_Utente
		End If
		rrcd1.Open(TblInput, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
		
		' EOF means no other administrator exists. With the box unchecked (CheckState 0, below 1)
		' the clear stops; with the box Checked (1) or Indeterminate (2) it goes on.
		If rrcd1.EOF And txtAdministrator.CheckState < 1 Then
			MsgBox("Occorre inserire almeno un amministratore di sistema! Operazione annullata")
			Call Close_rrcd()
			Exit Sub
		End If
		Call Close_rrcd()

		txtAdministrator.CheckState = System.Windows.Forms.CheckState.Unchecked 'FalseADMIN
		txtA_Inserisci.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_Cancella.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_Iva.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_Bilancio.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_Personale.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_ArchivioStoria.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_PFinanza.CheckState = System.Windows.Forms.CheckState.Unchecked
		txtA_Synchro.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_EmettiPagamenti.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_Progetta.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		' Disabilita is left Indeterminate (value 2), which is the value cmdUpdate_Click would
		' store for it.
		txtDisabilita.CheckState = System.Windows.Forms.CheckState.Indeterminate
		cmdUpdate.Enabled = True
		cmdUpdate.Visible = True
		cmdUpdate.Focus()
	End Sub

	''' <summary>
	''' Saves the form into AbilitazioneAccessi when IsNt(txtNomeUtente) is false. It runs two
	''' administrator checks and then opens rrcd1 either for a new row or for the row with IdNum =
	''' Id_Utente, copies every checkbox into its field and calls Update.
	''' </summary>
	Private Sub cmdUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpdate.Click
        ' Inserisce o modifica nuovo utente
         
        If Not IsNt(txtNomeUtente) Then

            ' The first check counts every administrator, including the selected user.
            TblInput = "select Administrator from "
            TblInput = TblInput & " AbilitazioneAccessi"
            TblInput = TblInput & " where "
            TblInput = TblInput & " administrator  = 1"
            rrcd1.Open(TblInput, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            If rrcd1.EOF And txtAdministrator.CheckState < 1 Then
                MsgBox("Occorre inserire almeno un amministratore di sistema! Operazione annullata")
                Call Close_rrcd()
                Exit Sub
            End If
            Call Close_rrcd()


            ' The second check repeats the query without the selected user, which catches saving
            ' the only administrator with the box unchecked.
            TblInput = "select Administrator from "
            TblInput = TblInput & " AbilitazioneAccessi"
            TblInput = TblInput & " where "
            TblInput = TblInput & " administrator  = 1"
            If Not IsNt(Id_Utente) Then
                TblInput = TblInput & " and not IdNum = " & Id_Utente
            End If
            rrcd1.Open(TblInput, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            If rrcd1.EOF And txtAdministrator.CheckState < 1 Then
                MsgBox("Occorre inserire almeno un amministratore di sistema! Operazione annullata")
                ' Before stopping, every right is set Indeterminate, Administrator included; at
                ' the next press the box is at 2, which is not below 1, so this check passes.
                Call Command1_Click(Command1, New System.EventArgs())
                Call Close_rrcd()
                Exit Sub
            End If
            Call Close_rrcd()

            ' Keyset cursor with pessimistic locking, so the recordset accepts AddNew here or
            ' field edits in the other branch.
            If IsNt(Id_Utente) Then
                TblInput = "Select "
                TblInput = TblInput & " IdNum,"
                TblInput = TblInput & " NomeUtente,"
                TblInput = TblInput & " Administrator,"
                TblInput = TblInput & " A_Inserisci,"
                TblInput = TblInput & " A_Cancella,"
                TblInput = TblInput & " A_Iva,"
                TblInput = TblInput & " A_Bilancio,"
                TblInput = TblInput & " A_Personale,"
                TblInput = TblInput & " A_ArchivioStoria,"
                TblInput = TblInput & " A_PFinanza,"
                TblInput = TblInput & " A_Synchro,"
                TblInput = TblInput & " A_EmettiPagamenti,"
                TblInput = TblInput & " A_Progetta,"
                TblInput = TblInput & " Disabilita"
                TblInput = TblInput & " from "
                TblInput = TblInput & " AbilitazioneAccessi"
                rrcd1.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                rrcd1.AddNew()
            Else
                TblInput = "Select "
                TblInput = TblInput & " IdNum,"
                TblInput = TblInput & " NomeUtente,"
                TblInput = TblInput & " Administrator,"
                TblInput = TblInput & " A_Inserisci,"
                TblInput = TblInput & " A_Cancella,"
                TblInput = TblInput & " A_Iva,"
                TblInput = TblInput & " A_Bilancio,"
                TblInput = TblInput & " A_Personale,"
                TblInput = TblInput & " A_ArchivioStoria,"
                TblInput = TblInput & " A_PFinanza,"
                TblInput = TblInput & " A_Synchro,"
                TblInput = TblInput & " A_EmettiPagamenti,"
                TblInput = TblInput & " A_Progetta,"
                TblInput = TblInput & " Disabilita"
                TblInput = TblInput & " from "
                TblInput = TblInput & " AbilitazioneAccessi"
                ' Only the row of the selected user is opened, and MoveFirst positions on it
                ' before the fields are written.
                TblInput = TblInput & " where IdNum = " & Id_Utente
                rrcd1.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                rrcd1.MoveFirst()
            End If

            ' Each CheckState is written as its number: Unchecked 0, Checked 1, Indeterminate 2. A
            ' right granted by Command1_Click is therefore stored as 2.
            rrcd1.Fields("NomeUtente").Value = txtNomeUtente.Text
            rrcd1.Fields("Administrator").Value = txtAdministrator.CheckState
            rrcd1.Fields("A_Inserisci").Value = txtA_Inserisci.CheckState
            rrcd1.Fields("A_Cancella").Value = txtA_Cancella.CheckState
            rrcd1.Fields("A_Iva").Value = txtA_Iva.CheckState
            rrcd1.Fields("A_Bilancio").Value = txtA_Bilancio.CheckState
            rrcd1.Fields("A_Personale").Value = txtA_Personale.CheckState
            rrcd1.Fields("A_ArchivioStoria").Value = txtA_ArchivioStoria.CheckState
            rrcd1.Fields("A_PFinanza").Value = txtA_PFinanza.CheckState
            rrcd1.Fields("A_Synchro").Value = txtA_Synchro.CheckState
            rrcd1.Fields("A_EmettiPagamenti").Value = txtA_EmettiPagamenti.CheckState
            rrcd1.Fields("A_Progetta").Value = txtA_Progetta.CheckState
            rrcd1.Fields("Disabilita").Value = txtDisabilita.CheckState

            ' Update writes the new or changed row; Close_rrcd then releases the recordset so the
            ' next query can open rrcd1 again.
            rrcd1.Update()
            Call Close_rrcd()
            On Error Resume Next
            ' Reloading the grid and clearing the form means the saved user has to be clicked
            ' again before further edits.
            Call ridimensiona()
            Call Azzera()
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to its idle state: no selected user, empty texts, rights unchecked,
    ''' Disabilita Indeterminate, and every right, Command1 and CancelButton_Renamed disabled until
    ''' Enter is pressed in txtNomeUtente.
    ''' </summary>
    Private Sub Azzera()
		' Id_Utente is set to 0 here, and cmdUpdate_Click tests it with IsNt to choose between
		' AddNew and updating the row with that IdNum.
		Me.Id_Utente = 0
		txtNomeUtente.Text = ""
		txtPassword1.Text = ""
		txtAdministrator.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_Inserisci.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_Cancella.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_Iva.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_Bilancio.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_Personale.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_ArchivioStoria.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_PFinanza.CheckState = System.Windows.Forms.CheckState.Unchecked
		txtA_Synchro.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_EmettiPagamenti.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtA_Progetta.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
		txtDisabilita.CheckState = System.Windows.Forms.CheckState.Indeterminate
		' These stay disabled until txtNomeUtente_KeyPress sees the Enter key.
		txtAdministrator.Enabled = False
		txtA_Inserisci.Enabled = False
		txtA_Cancella.Enabled = False
		txtA_Iva.Enabled = False
		txtA_Bilancio.Enabled = False
		txtA_Personale.Enabled = False
		txtA_ArchivioStoria.Enabled = False
		txtA_PFinanza.Enabled = False
		txtA_Synchro.Enabled = False
		txtA_EmettiPagamenti.Enabled = False
		txtA_Progetta.Enabled = False
		txtDisabilita.Enabled = False

		Command1.Enabled = False
		CancelButton_Renamed.Enabled = False
	End Sub

	''' <summary>
	''' Grants every right by setting each box to Indeterminate (value 2, which is what
	''' cmdUpdate_Click stores) and clears Disabilita, then enables the save button.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		
		txtAdministrator.CheckState = System.Windows.Forms.CheckState.Indeterminate ' TrueADMIN
		txtA_Inserisci.CheckState = System.Windows.Forms.CheckState.Indeterminate ' TrueADMIN
		txtA_Cancella.CheckState = System.Windows.Forms.CheckState.Indeterminate ' TrueADMIN
		txtA_Iva.CheckState = System.Windows.Forms.CheckState.Indeterminate ' TrueADMIN
		txtA_Bilancio.CheckState = System.Windows.Forms.CheckState.Indeterminate ' TrueADMIN
		txtA_Personale.CheckState = System.Windows.Forms.CheckState.Indeterminate ' TrueADMIN
		txtA_ArchivioStoria.CheckState = System.Windows.Forms.CheckState.Indeterminate ' TrueADMIN
		txtA_PFinanza.CheckState = System.Windows.Forms.CheckState.Indeterminate
		txtA_Synchro.CheckState = System.Windows.Forms.CheckState.Indeterminate ' TrueADMIN
		txtA_EmettiPagamenti.CheckState = System.Windows.Forms.CheckState.Indeterminate ' TrueADMIN
		txtA_Progetta.CheckState = System.Windows.Forms.CheckState.Indeterminate ' TrueADMIN
		txtDisabilita.CheckState = System.Windows.Forms.CheckState.Unchecked
		cmdUpdate.Enabled = True
		cmdUpdate.Visible = True
		cmdUpdate.Focus()
	End Sub

    ''' <summary>
    ''' Loads the clicked row into the form. Values come from the hidden grid columns, read by name
    ''' through CurrentRow.
    ''' </summary>
    Private Sub DataGrid1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.Click
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        On Error Resume Next
        Id_Utente = CDbl(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNum").Value)
        txtNomeUtente.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("NomeUtente").Value
        txtPassword1.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("PaswUtente").Value
        ' Every box is reset first, so a right missing from the new row does not stay checked from
        ' the row clicked before.
        txtAdministrator.CheckState = System.Windows.Forms.CheckState.Unchecked 'FalseADMIN
        txtA_Inserisci.CheckState = System.Windows.Forms.CheckState.Unchecked 'FalseADMIN
        txtA_Cancella.CheckState = System.Windows.Forms.CheckState.Unchecked 'FalseADMIN
        txtA_Iva.CheckState = System.Windows.Forms.CheckState.Unchecked 'FalseADMIN
        txtA_Bilancio.CheckState = System.Windows.Forms.CheckState.Unchecked 'FalseADMIN
        txtA_Personale.CheckState = System.Windows.Forms.CheckState.Unchecked 'FalseADMIN
        txtA_ArchivioStoria.CheckState = System.Windows.Forms.CheckState.Unchecked 'FalseADMIN
        txtA_PFinanza.CheckState = System.Windows.Forms.CheckState.Unchecked  'FalseADMIN
        txtA_Synchro.CheckState = System.Windows.Forms.CheckState.Unchecked 'FalseADMIN
        txtA_EmettiPagamenti.CheckState = System.Windows.Forms.CheckState.Unchecked 'FalseADMIN
        txtA_Progetta.CheckState = System.Windows.Forms.CheckState.Unchecked 'FalseADMIN
        txtDisabilita.CheckState = System.Windows.Forms.CheckState.Unchecked 'FalseADMIN
        ' Any value for which IsNt is false shows as Checked, so a stored 2 from Command1_Click is
        ' shown as 1 and is saved back as 1.
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Administrator").Value) Then txtAdministrator.CheckState = System.Windows.Forms.CheckState.Checked 'TrueADMIN
        ' Setting A_Inserisci fires txtA_Inserisci_CheckStateChanged, which clears Disabilita;
        ' Disabilita is read again later, so a row with both values set still shows Disabilita
        ' Checked.
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("A_Inserisci").Value) Then txtA_Inserisci.CheckState = System.Windows.Forms.CheckState.Checked 'TrueADMIN
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("A_Cancella").Value) Then txtA_Cancella.CheckState = System.Windows.Forms.CheckState.Checked 'TrueADMIN
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("A_Iva").Value) Then txtA_Iva.CheckState = System.Windows.Forms.CheckState.Checked 'TrueADMIN
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("A_Bilancio").Value) Then txtA_Bilancio.CheckState = System.Windows.Forms.CheckState.Checked 'TrueADMIN
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("A_Personale").Value) Then txtA_Personale.CheckState = System.Windows.Forms.CheckState.Checked 'TrueADMIN
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("A_ArchivioStoria").Value) Then txtA_ArchivioStoria.CheckState = System.Windows.Forms.CheckState.Checked 'TrueADMIN
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("A_PFinanza").Value) Then txtA_PFinanza.CheckState = System.Windows.Forms.CheckState.Checked  ' TrueADMIN
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("A_Synchro").Value) Then txtA_Synchro.CheckState = System.Windows.Forms.CheckState.Checked 'TrueADMIN
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("A_EmettiPagamenti").Value) Then txtA_EmettiPagamenti.CheckState = System.Windows.Forms.CheckState.Checked 'TrueADMIN
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("A_Progetta").Value) Then txtA_Progetta.CheckState = System.Windows.Forms.CheckState.Checked 'TrueADMIN
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Disabilita").Value) Then txtDisabilita.CheckState = System.Windows.Forms.CheckState.Checked 'TrueADMIN
        txtNomeUtente.Enabled = True
        ' Focus is moved back to the name box after the change handler has focused cmdUpdate.
        txtNomeUtente.Focus()

    End Sub

	''' <summary>
	''' Runs on every activation of the form: a user without Amministratore gets a message, About is
	''' made visible and this form is closed.
	''' </summary>
	Private Sub Login_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

		If Not Amministratore Then
			MsgBox("Non disponi dei diritti di amministratore, operazione non consentita")
			About.Visible = True
			Me.Close()
			Exit Sub
		End If
		

	End Sub

	''' <summary>
	''' Fills the grid and then clears the form, so the form opens with editing locked until a name
	''' is confirmed with Enter.
	''' </summary>
	Private Sub Login_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		TblInput = "Select "
		TblInput = TblInput & " IdNum,"
		TblInput = TblInput & " NomeUtente,"
		TblInput = TblInput & " PaswUtente,"
		TblInput = TblInput & " Administrator,"
		TblInput = TblInput & " A_Inserisci,"
		TblInput = TblInput & " A_Cancella,"
		TblInput = TblInput & " A_Iva,"
		TblInput = TblInput & " A_Bilancio,"
		TblInput = TblInput & " A_Personale,"
		TblInput = TblInput & " A_ArchivioStoria,"
		TblInput = TblInput & " A_PFinanza,"
		TblInput = TblInput & " A_Synchro,"
		TblInput = TblInput & " A_EmettiPagamenti,"
		TblInput = TblInput & " A_Progetta,"
		TblInput = TblInput & " Disabilita"
		TblInput = TblInput & " from "
		TblInput = TblInput & " AbilitazioneAccessi"
		TblInput = TblInput & " order by"
		TblInput = TblInput & " Administrator,"
		TblInput = TblInput & " NomeUtente"
        Call ridimensiona()
		Call Azzera()

	End Sub

	Private Sub Login_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		Call Back_Form()
	End Sub

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Any granted state above 0, Checked or Indeterminate, clears Disabilita and offers the save.
	''' The handler also runs when code sets the box, as in Command1_Click and DataGrid1_ClickEvent.
	''' </summary>
	Private Sub txtA_Inserisci_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtA_Inserisci.CheckStateChanged
		If CShort(Me.txtA_Inserisci.CheckState) > 0 Then
			Me.txtDisabilita.CheckState = System.Windows.Forms.CheckState.Unchecked ' FalseADMIN
			cmdUpdate.Enabled = True
			cmdUpdate.Visible = True
			cmdUpdate.Focus()
		End If
	End Sub

	Private Sub txtDisabilita_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDisabilita.CheckStateChanged
	End Sub

	''' <summary>
	''' Selects the whole name on entry, so typing replaces it.
	''' </summary>
	Private Sub txtNomeUtente_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNomeUtente.Enter
		txtNomeUtente.SelectionStart = 0
		txtNomeUtente.SelectionLength = Len(txtNomeUtente.Text)
	End Sub

	Private Sub txtNomeUtente_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtNomeUtente.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' KeyChar 13 is Enter: the name is passed through Controlla_stringa, lower-cased and
		' trimmed, then the rights, Command1, CancelButton_Renamed and cmdUpdate are unlocked.
		If KeyAscii = 13 Then
			Me.txtNomeUtente.Text = Trim(LCase(Controlla_stringa(Me.txtNomeUtente.Text)))
			Me.txtAdministrator.Enabled = True
			Me.txtA_Inserisci.Enabled = True
			Me.txtA_Cancella.Enabled = True
			Me.txtA_Iva.Enabled = True
			Me.txtA_Bilancio.Enabled = True
			Me.txtA_Personale.Enabled = True
			Me.txtA_ArchivioStoria.Enabled = True
			Me.txtA_PFinanza.Enabled = True
			Me.txtA_Synchro.Enabled = True
			Me.txtA_EmettiPagamenti.Enabled = True
			Me.txtA_Progetta.Enabled = True
			Me.txtDisabilita.Enabled = True

			Command1.Enabled = True
			CancelButton_Renamed.Enabled = True

			Me.cmdUpdate.Visible = True
			Me.cmdUpdate.Enabled = True
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub DataGrid1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp

		' Requires a selected user, and repeats the Amministratore check, since deleting is
		' possible from the grid.
		If IsNt(Id_Utente) Then Exit Sub
		If Not Amministratore Then
			MsgBox("Non disponi dei diritti di amministratore, operazione non consentita")
			About.Visible = True
			Exit Sub
		End If
		' In VB the comparison binds tighter than And, so this reads as Control held and the key
		' D.
		If e.Control And e.KeyCode = Keys.D Then
			' As in the save, the last administrator is kept: the user is not deleted when no other
			' administrator is left.
			Dim CmdAdmin As New ADODB.Command
			CmdAdmin.ActiveConnection = cn
			CmdAdmin.CommandText = "select Administrator from AbilitazioneAccessi where administrator  = 1 and not IdNum = ?"
			' Id_Utente is passed as an adDouble parameter for the IdNum placeholder.
			CmdAdmin.Parameters.Append(CmdAdmin.CreateParameter("IdNum", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , Id_Utente))
			' The connection argument is left out because the command already carries it in
			' ActiveConnection.
			rrcd1.Open(CmdAdmin, , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
			If rrcd1.EOF Then
				MsgBox("Occorre inserire almeno un amministratore di sistema! Operazione annullata")
				Call Close_rrcd()
				Exit Sub
			End If
			Call Close_rrcd()
			' Answering No leaves the row and the form unchanged.
			If MsgBox("Vuoi cancellare " & txtNomeUtente.Text & "?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
			' The delete runs immediately on the connection, outside rrcd1; then, as after a save, the
			' grid is reloaded and the form cleared, so the deleted user is no longer selected.
			sql = "delete from AbilitazioneAccessi where IdNum=" & Id_Utente
			cn.Execute(sql)
			Call ridimensiona()
			Call Azzera()

		End If
	End Sub
End Class
