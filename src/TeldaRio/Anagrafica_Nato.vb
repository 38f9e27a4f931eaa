''' <summary>
''' Edits the birth details of one contact: date, birthplace, province and sex. These are read from
''' and written back to the contatti row whose idcontatto is Id_Fornitore. Load fills the company
''' label and the birthplace list from comuni, and entering the date box then loads the stored
''' values. Enter or Tab moves focus from date to sex, birthplace, province and then the save
''' button, and the date must pass Formatta_data before it can leave. Picking a comune stores its
''' IdNum in C_Id, and leaving the list looks up that comune's province.
''' </summary>
Friend Class Anagrafica_Nato
	Inherits System.Windows.Forms.Form
	
	Dim N_revisioni As Short
	''' <summary>
	''' C_Id holds the IdNum of the last comune committed in DataCombo1, and DataCombo1_LostFocus
	''' uses it to fetch the province.
	''' </summary>
	Dim Id_periodo, C_Id As Double
	''' <summary>
	''' Set by Formatta_data to say whether the typed date was accepted.
	''' </summary>
	Dim valida As Boolean
	
	Dim periodo As Double
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		Call Salvataggio()
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Close()
	End Sub
	
	
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		Me.Close()
	End Sub
	
	Private Sub Data_report_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Data_report.Enter
        If Not IsNt(Id_Fornitore) Then
            ' The shared rrcd1 is closed again below because Salvataggio reopens the same
            ' recordset when saving.
            rrcd1.Open("Select Natoa,Provincianascita,il,sesso from contatti where idcontatto = " & Id_Fornitore, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.MoveFirst()
            ' A failing copy, such as one from a Null field, is skipped, so the other fields still
            ' load and the recordset still closes.
            On Error Resume Next
            Data_report.Text = rrcd1.Fields("Il").Value
            DataCombo1.Text = rrcd1.Fields("NatoA").Value
            statooprovincia.Text = rrcd1.Fields("ProvinciaNascita").Value
            Sesso.Text = rrcd1.Fields("Sesso").Value
            rrcd1.Close()
        Else
            Exit Sub
        End If
		' Reached only when a contact is set; selecting the whole text lets a typed date replace
		' the loaded one.
		With Data_report
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub Data_report_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data_report.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' 13 is Enter and 9 is Tab, and only these trigger date validation.
		If KeyAscii = 13 Or KeyAscii = 9 Then
			Val_Data = Data_report.Text
			Call Formatta_data(Val_Data, valida)
			' An invalid date keeps focus in the box with its text selected, so the user has to
			' correct it before moving on.
			If Not valida Then
				With Data_report
					.Select(0, Len(.Text))
				End With
				Data_report.Focus()
			Else
				Data_report.Text = Val_Data
				Sesso.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted
        If DataCombo1.SelectedValue Is Nothing Then
            Exit Sub
        Else
            ' SelectedValue is the IdNum value member that CaricaCB binds in Load.
            C_Id = DataCombo1.SelectedValue
            DataCombo1.Text = DataCombo1.GetItemText(DataCombo1.SelectedItem)
            statooprovincia.Focus()
        End If

    End Sub
	
	
	Private Sub DataCombo1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo1.KeyPress
		If Asc(e.KeyChar) = Keys.Enter Then
			statooprovincia.Focus()
		End If
		
	End Sub
	
	Private Sub Sesso_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sesso.Enter
		With Sesso
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub Sesso_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Sesso.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Or KeyAscii = 9 Then
			DataCombo1.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub StatoOProvincia_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles statooprovincia.Enter
		With statooprovincia
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub StatoOProvincia_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles statooprovincia.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = Keys.Enter Then
            Command1.Focus()
        End If
    End Sub

	Private Sub Anagrafica_Nato_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Label5.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", Id_Fornitore)
  
        ' des_comune is displayed and IdNum is the value, so SelectedValue yields a comune id.
        Call CaricaCB(DataCombo1, "SELECT * from comuni order by des_comune", "des_comune", "IdNum")
		On Error Resume Next
		DataCombo1.Refresh()
		Data_report.Focus()
	End Sub
	
	Private Sub Salvataggio()
		
		' Nothing is written unless both a date and a birthplace name are present; province and
		' sex may be blank.
		If IsNt(Data_report.Text) Or IsNt(DataCombo1.Text) Then
			Exit Sub
		End If
		If DataCombo1.Text = "" Then
			Exit Sub
		End If
		' Errors in opening, the field writes or Update are ignored, so a failed save still
		' reaches Close_rrcd and Command1 still closes the form.
		On Error Resume Next
        If Not IsNt(Id_Fornitore) Then
            rrcd1.Open("Select * from contatti where idcontatto = " & Id_Fornitore, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        End If
        With rrcd1
            ' The birthplace is stored as the comune name, not its IdNum.
            .Fields("Il").Value = Data_report.Text
            .Fields("NatoA").Value = DataCombo1.Text
            .Fields("ProvinciaNascita").Value = statooprovincia.Text
            .Fields("Sesso").Value = Sesso.Text
            .Update()
        End With
        Call Close_rrcd()
    End Sub
	
	Private Sub Anagrafica_Nato_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		On Error Resume Next
		Call Back_Form()
	End Sub

	Private Sub DataCombo1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo1.LostFocus
		
        ' C_Id keeps its last committed value, so leaving the list without a new selection
        ' re-reads the same province.
        If Not IsNt(C_Id) Then
            statooprovincia.Text = CaricaValore("comuni", "DES_PROVIN", "IdNum", C_Id)

        End If
		
	End Sub
End Class
