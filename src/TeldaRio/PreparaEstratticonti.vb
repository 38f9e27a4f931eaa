' Collects a balance period and a range of contact names, stores the dates in DateBilancio, runs a
' preparation routine and then opens an Access report on the prepared data. Focus moves in a fixed
' order, from DataInizio1 to DataFine to DataCombo5 to DataCombo6 to Command27, with Enter or Tab
' at each step enabling the next controls. ContoInizio and ContoFine carry the chosen range from
' the combo handlers to the processing methods. Each of the four wired print buttons follows the
' same steps before calling AccessReport: it runs Carica_Date_Bilancio, rebuilds the start,
' intermediate and end dates from the text boxes, calls its loader and then calls RefreshLinks.
Option Strict Off
Option Explicit On
Friend Class PreparaEstratticonti
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Valore_Data is copied from a text box, passed to Formatta_data and copied back, so the box
	''' receives whatever Formatta_data leaves in it.
	''' </summary>
	Dim Valore_Data As String
	Dim Risultato_Data As Boolean
	Dim sql3 As String
	Dim sql As String
	Dim sql1 As String
	Dim Risposta As String
	Dim ContoMemoria, ContattoMemoria As Double
	Dim ProgressivoEuro, ProgressivoLocal As Decimal
	Dim Passi, Passo_attuale As Decimal

	''' <summary>
	''' DateStart and DateEnd are rebuilt from the text boxes before every loader call, so values
	''' from an earlier print are not reused.
	''' </summary>
	Dim DateStart As Date
	Dim DateEnd As Date
	Private Connessione As New ADODB.Connection
	''' <summary>
	''' Checks only DataInizio1 and DataFine, then writes all three dates into one DateBilancio row.
	''' It adds the row when the table is empty and otherwise overwrites the first row. On a bad
	''' date it returns after the message without writing anything.
	''' </summary>
	Private Sub Carica_Date_Bilancio()

		If Not IsDate(DataInizio1.Text) Then
			Risposta = MsgBox(S_WrongDate, MsgBoxStyle.Critical)
			DataInizio1.Focus()
			Exit Sub
		End If
		If Not IsDate(DataFine.Text) Then
			Risposta = MsgBox(S_WrongDate, MsgBoxStyle.Critical)
			DataFine.Focus()
			Exit Sub
		End If
		sql3 = "select * from DateBilancio"
		' The keyset cursor with pessimistic locking lets the row be edited and saved with Update;
		' Close_rrcd is called once the row is saved.
		rrcd20.Open(sql3, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		If rrcd20.EOF Then
			rrcd20.AddNew()
		Else
			rrcd20.MoveFirst()
		End If
		rrcd20.Fields("DataInizio").Value = CDate(DataInizio0.Text)
		rrcd20.Fields("DataIntermedia").Value = CDate(DataInizio1.Text)
		rrcd20.Fields("DataFine").Value = CDate(DataFine.Text)
		' A start in year Y-1 with an intermediate date in year Y is stored as 1 January of Y. It
		' is shown back in DataInizio0, so the period never spans two years.
		If Year(rrcd20.Fields("DataInizio").Value) <> Year(rrcd20.Fields("DataIntermedia").Value) Then
			rrcd20.Fields("DataInizio").Value = DateSerial(Year(rrcd20.Fields("DataIntermedia").Value), 1, 1)
		End If
		DataInizio0.Text = FormatDateTime(rrcd20.Fields("DataInizio").Value, DateFormat.ShortDate)
		rrcd20.Update()
		Close_rrcd()
	End Sub
	Private Sub Command1_Click()

		ElaboraMastri()
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		Call AccessReport(Percorso_db, "ContiSottocontiBaseSaldi5", 2)
		Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub

	''' <summary>
	''' Loads the zero-balance supplier data for the selected range and prints SaldiFornitori.
	''' </summary>
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		Carica_Date_Bilancio()
		' DateSerial over Year, Month and Day turns each box's text into a date with no time part.
		DateStart = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), Microsoft.VisualBasic.DateAndTime.Day(DataInizio0.Text))
		Dim DateMedio As Date
		DateMedio = DateSerial(Year(DataInizio1.Text), Month(DataInizio1.Text), DateAndTime.Day(DataInizio1.Text))
		DateEnd = DateSerial(Year(DataFine.Text), Month(DataFine.Text), DateAndTime.Day(DataFine.Text))
		' The parentheses around ContoInizio and ContoFine pass copies, so the loader cannot
		' change the shared range even through ByRef parameters.
		CaricaFornitoriZero(DateStart, DateMedio, DateEnd, (ContoInizio), (ContoFine))
		Call RefreshLinks()


		Me.Cursor = System.Windows.Forms.Cursors.Default

		Call AccessReport(Percorso_db, "SaldiFornitori", 2)
		Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub

	''' <summary>
	''' Loads supplier data through ElaboraFornitori and prints ContiSottocontiFornitori5. Command7
	''' runs the same load for ContiSottocontiBaseSaldiFornitori5.
	''' </summary>
	Private Sub Command27_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command27.Click

		ElaboraFornitori()
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		Call AccessReport(Percorso_db, "ContiSottocontiFornitori5", 2)
		Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub
	Private Sub Command30_Click()

		ElaboraMastri()
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		Call AccessReport(Percorso_db, "ContiSottocontiBase5", 2)
		Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub

	''' <summary>
	''' Follows the same sequence as Command2, but uses ElaboraFornitoriNonZero and the
	''' EstrattiMovimentiNonZero report.
	''' </summary>
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		Dim DateMedio As Date

		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		Carica_Date_Bilancio()
		DateStart = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), DateAndTime.Day(DataInizio0.Text))
		DateMedio = DateSerial(Year(DataInizio1.Text), Month(DataInizio1.Text), DateAndTime.Day(DataInizio1.Text))
		DateEnd = DateSerial(Year(DataFine.Text), Month(DataFine.Text), DateAndTime.Day(DataFine.Text))
		ElaboraFornitoriNonZero(DateStart, DateMedio, DateEnd, (ContoInizio), (ContoFine))
		Call RefreshLinks()


		Me.Cursor = System.Windows.Forms.Cursors.Default

		Call AccessReport(Percorso_db, "EstrattiMovimentiNonZero", 2)
		Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub

	Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click

		ElaboraFornitori()
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		Call AccessReport(Percorso_db, "ContiSottocontiBaseSaldiFornitori5", 2)
		Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub

	''' <summary>
	''' Fixes the lower bound of the range and fills DataCombo6 with the names that sort strictly
	''' after it, so the upper bound cannot come before the lower. The upper bound defaults to the
	''' same name, which gives a one-contact range if the user accepts it unchanged.
	''' </summary>
	Private Sub DataCombo5_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo5.SelectionChangeCommitted
        If DataCombo5.SelectedValue Is Nothing Then Exit Sub
        ContoInizio = DataCombo5.Text
        TblInput = "Select "
        TblInput = TblInput & " Contatti.NomeSocietà as budgetitem,"
        TblInput = TblInput & " Contatti.NomeSocietà as Conto"
        TblInput = TblInput & " from  contatti"
        TblInput = TblInput & " where (contatti.idtipoanagrafica = 1 "
        TblInput = TblInput & vbCrLf & "                      or idtipoanagrafica = 8   "
        TblInput = TblInput & vbCrLf & "                      or idtipoanagrafica = 6   "
        TblInput = TblInput & vbCrLf & "                      or idtipoanagrafica = 12   "
        TblInput = TblInput & vbCrLf & "                      or idtipoanagrafica = 13)   "
        ' Doubling single quotes keeps a name that contains an apostrophe inside the SQL string
        ' literal instead of ending the literal early.
        TblInput = TblInput & " And Contatti.NomeSocietà > '" & Replace(DataCombo5.Text, "'", "''") & "'"
        ' Grouping by the name returns each company name once, even when several contacts share
        ' it.
        TblInput = TblInput & " group by "
        TblInput = TblInput & " Contatti.NomeSocietà, contatti.NomeSocietà"
        TblInput = TblInput & " order by conto"

        CaricaCB(DataCombo6, TblInput, "Budgetitem", "budgetitem")
        DataCombo6.Text = DataCombo5.Text
        ContoFine = ContoInizio
        DataCombo6.Focus()

    End Sub
	''' <summary>
	''' Entering the start combo clears both bounds and reloads every contact of types 1, 6, 8, 12
	''' and 13, so the range is always chosen afresh.
	''' </summary>
	Private Sub DataCombo5_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo5.Enter
		ContoInizio = ""
		ContoFine = ""

        TblInput = "Select "
        TblInput = TblInput & " Contatti.NomeSocietà as budgetitem,"
        TblInput = TblInput & " Contatti.NomeSocietà as Conto"
        TblInput = TblInput & " from  contatti"
        ' Without parentheses the ORs still select the same rows, because this WHERE clause has no
        ' other condition.
        TblInput = TblInput & " where contatti.idtipoanagrafica = 1 "
        TblInput = TblInput & vbCrLf & _
                "or idtipoanagrafica = 8 " & _
                " or idtipoanagrafica = 6" & _
                " or idtipoanagrafica = 12" & _
                " or idtipoanagrafica = 13   "
        TblInput = TblInput & " group by "
        TblInput = TblInput & " Contatti.NomeSocietà, contatti.NomeSocietà"
        TblInput = TblInput & " order by conto"

        CaricaCB(DataCombo5, TblInput, "Budgetitem", "budgetitem")

		' Errors from here on are ignored, so a failed text selection does not stop the handler.
		On Error Resume Next
        Command27.Enabled = True
        Command7.Enabled = True
        Command4.Enabled = True
        Command2.Enabled = True
		With DataCombo5
			.Select(0, Len(.Text))
		End With


    End Sub
	''' <summary>
	''' Enter (13) or Tab (9) confirms the start. When IsNt returns true for ContoInizio, nothing
	''' happens. Otherwise DataCombo6 is loaded as in SelectionChangeCommitted, with the filter
	''' built from the combo's text.
	''' </summary>
	Private Sub DataCombo5_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo5.KeyPress

		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			If IsNt(ContoInizio) Then
				Exit Sub
            End If

            TblInput = "Select "
            TblInput = TblInput & " Contatti.NomeSocietà as budgetitem,"
            TblInput = TblInput & " Contatti.NomeSocietà as Conto"
            TblInput = TblInput & " from  contatti"

            TblInput = TblInput & " where (contatti.idtipoanagrafica = 1 or idtipoanagrafica = 8 or idtipoanagrafica = 6 or idtipoanagrafica = 12 or idtipoanagrafica = 13)   "
            TblInput = TblInput & " and Contatti.NomeSocietà > '" & Replace(DataCombo5.Text, "'", "''") & "'"
            TblInput = TblInput & " group by "
            TblInput = TblInput & " Contatti.NomeSocietà, contatti.NomeSocietà"
            TblInput = TblInput & " order by conto"

            CaricaCB(DataCombo6, TblInput, "Budgetitem", "budgetitem")
			DataCombo6.Text = DataCombo5.Text
			ContoFine = ContoInizio
			DataCombo6.Focus()
		End If
	End Sub
	''' <summary>
	''' A committed pick sets the upper bound and moves focus to Command27, the first print button.
	''' </summary>
	Private Sub DataCombo6_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo6.SelectionChangeCommitted
		If DataCombo6.SelectedValue Is Nothing Then Exit Sub
		On Error Resume Next
		ContoFine = DataCombo6.Text
        Command27.Enabled = True
        Command7.Enabled = True
        Command4.Enabled = True
        Command2.Enabled = True
		Command27.Focus()

	End Sub
	''' <summary>
	''' Entering the end combo resets the upper bound to the lower one, so the upper bound changes
	''' only if a selection is committed afterwards.
	''' </summary>
	Private Sub DataCombo6_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo6.Enter
		On Error Resume Next
		ContoFine = ContoInizio
		With DataCombo6
			.Select(0, Len(.Text))
		End With

	End Sub
	''' <summary>
	''' Enter or Tab moves on to Command27 without reading the typed text. ContoFine keeps the value
	''' set on entering or by the last committed selection.
	''' </summary>
	Private Sub DataCombo6_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo6.KeyPress

		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            Command27.Enabled = True
            Command7.Enabled = True
            Command4.Enabled = True
            Command2.Enabled = True
			Command27.Focus()
		End If
	End Sub
	''' <summary>
	''' Enter or Tab after the end date enables the range combos and the print buttons and moves
	''' focus to the start combo.
	''' </summary>
	Private Sub Datafine_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataFine.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		If KeyAscii = 13 Or KeyAscii = 9 Then

			DataCombo5.Enabled = True
			DataCombo6.Enabled = True
            Command27.Enabled = True
            Command7.Enabled = True
            Command4.Enabled = True
            Command2.Enabled = True
			DataCombo5.Focus()
		End If
		' Writing KeyChar back leaves the key unchanged; a null character (code 0) is marked
		' handled, so the box ignores it.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub DataInizio1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataInizio1.Enter
		With DataInizio1
			.Select(0, Len(.Text))
		End With

	End Sub

	''' <summary>
	''' Enter or Tab moves focus to DataFine; a null character is swallowed in the same way as in
	''' Datafine_KeyPress.
	''' </summary>
	Private Sub DataInizio1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataInizio1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		If KeyAscii = 13 Or KeyAscii = 9 Then DataFine.Focus()
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Normalises both start texts through Formatta_data, then sets DataInizio0 to 1 January of the
	''' intermediate date's year. On Error Resume Next skips a failing line, such as one that
	''' converts a text that is not a date, and carries on with the next.
	''' </summary>
	Private Sub DataInizio1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataInizio1.Leave
		On Error Resume Next
		Valore_Data = DataInizio0.Text
		Call Formatta_data(Valore_Data, Risultato_Data)
		DataInizio0.Text = Valore_Data
		Valore_Data = DataInizio1.Text
		Call Formatta_data(Valore_Data, Risultato_Data)
		DataInizio1.Text = Valore_Data


		' Under Option Strict Off, the Date from DateSerial becomes text implicitly, and Year
		' accepts the text box string directly.
		DataInizio0.Text = DateSerial(Year(DataInizio1.Text), 1, 1)
		' If the start still sorts after the intermediate date, the intermediate box takes the
		' formatted start and the start is reset to 1 January of its year. Exit Sub then leaves
		' DataFine disabled.
		If CDate(DataInizio0.Text) > CDate(DataInizio1.Text) Then
			Valore_Data = DataInizio0.Text
			Call Formatta_data(Valore_Data, Risultato_Data)
			DataInizio1.Text = Valore_Data
			DataInizio0.Text = DateSerial(Year(Valore_Data), 1, 1)
			Exit Sub
		End If
		' When IsNt returns true for the intermediate text, that box is filled with the start, so
		' the two dates coincide.
		If IsNt(DataInizio1.Text) Then
			DataInizio1.Text = DataInizio0.Text
		End If
		DataFine.Enabled = True
	End Sub

	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		Me.Close()
	End Sub

	Private Sub DataFine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataFine.Enter
		DataFine.Focus()
		With DataFine
			.Select(0, Len(.Text))
		End With

	End Sub
	Private Sub DataFine_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataFine.Leave

		If Not IsDate(DataFine.Text) Then
			Valore_Data = DataFine.Text
			Call Formatta_data(Valore_Data, Risultato_Data)
			DataFine.Text = Valore_Data
		End If
		' A text that is still no date after formatting is left as typed: the print buttons refuse it.
		If Not IsDate(DataFine.Text) Then Exit Sub
		' An end date earlier than the intermediate date is reported and focus returns to
		' DataFine; the text itself is not changed.
		If CDate(DataFine.Text) < CDate(DataInizio1.Text) Then
			MsgBox(S_WrongDate, MsgBoxStyle.OkOnly)

			DataFine.Focus()
		Else
		End If
	End Sub
	''' <summary>
	''' Sets the default period from Contatorepd. Both start boxes get the day after its iddate and
	''' the end box gets today's date. The range is then cleared and focus goes to DataInizio1.
	''' </summary>
	Private Sub PreparaEstratticonti_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim strCampo As String
		Dim Data_Limite As Date
		Call Close_rrcd()
		strCampo = "contatorepd"
		On Error Resume Next
		rrcd20.Open("select * from Contatorepd", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		' DateSerial carries an overflowing day into the next month, so an iddate on the last day
		' of a month gives the first day of the following month.
		Data_Limite = DateSerial(Year(rrcd20.Fields("iddate").Value), Month(rrcd20.Fields("iddate").Value), DateAndTime.Day(rrcd20.Fields("iddate").Value) + 1)
		' Closed here, so that the prints can open it again on DateBilancio.
		rrcd20.Close()
		DataInizio0.Text = CStr(Data_Limite)
		DataInizio1.Text = CStr(Data_Limite)
		DataFine.Text = CStr(Today)
		verofalso = False

		Call Azzera()
vai: 
		DataInizio1.Enabled = True
		DataInizio1.Enabled = True
		On Error Resume Next
		DataInizio1.Focus()
		Exit Sub
		Resume vai
	End Sub
	''' <summary>
	''' Used by Command1_Click and Command30_Click. It stores the period, rebuilds the three dates
	''' and loads the ledger data through CaricaMastri before either report opens.
	''' </summary>
	Private Sub ElaboraMastri()
		Dim DateMedio As Date
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		Carica_Date_Bilancio()
		DateStart = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), DateAndTime.Day(DataInizio0.Text))
		DateMedio = DateSerial(Year(DataInizio1.Text), Month(DataInizio1.Text), DateAndTime.Day(DataInizio1.Text))
		DateEnd = DateSerial(Year(DataFine.Text), Month(DataFine.Text), DateAndTime.Day(DataFine.Text))
		CaricaMastri(DateStart, DateMedio, DateEnd, (ContoInizio), (ContoFine))
		Call RefreshLinks()
		Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub
	''' <summary>
	''' Follows the same steps as ElaboraMastri but uses CaricaFornitori. The range is read into
	''' locals from VariabiliComuni, and the two extra arguments are passed as zero.
	''' </summary>
	Private Sub ElaboraFornitori()
		Dim DateMedio As Date
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		Carica_Date_Bilancio()
		DateStart = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), DateAndTime.Day(DataInizio0.Text))
		DateMedio = DateSerial(Year(DataInizio1.Text), Month(DataInizio1.Text), DateAndTime.Day(DataInizio1.Text))
		DateEnd = DateSerial(Year(DataFine.Text), Month(DataFine.Text), DateAndTime.Day(DataFine.Text))
		' These locals shadow ContoInizio and ContoFine inside this method only.
		Dim ContoInizio As String
		Dim ContoFine As String
		ContoInizio = VariabiliComuni.ContoInizio
		ContoFine = VariabiliComuni.ContoFine
		CaricaFornitori(DateStart, DateMedio, DateEnd, 0, ContoInizio, ContoFine, 0)
		Call RefreshLinks()
		Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub
	''' <summary>
	''' Clears both range bounds and both combo texts, so no contact is selected.
	''' </summary>
	Private Sub Azzera()
		ContoInizio = ""
		ContoFine = ""
        DataCombo5.Text = ""
        DataCombo6.Text = ""

	End Sub
	''' <summary>
	''' Returns to the previous form through TreatForms.Back_Form; On Error Resume Next keeps an
	''' error there from escaping the close event.
	''' </summary>
	Private Sub PreparaEstratticonti_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error Resume Next
        TreatForms.Back_Form()
    End Sub
End Class
