' Records a single-amount note for a customer, either a sales note (type V) or a reversal on sales
' (type VR), and prints it. Keyboard handlers walk the user from type to date, customer, payment
' terms, description, project, account and amount. Each pick is stored in form-level fields such
' as tipoiva, C_Contatto, C_Pagamento, C_Progetto and c_conto1. Command1_Click takes the next
' number from contatorepd and the per-year number from contatorend, posts two opposite rows to
' partitadoppia through Aggiorna_Iva, then writes the note header, description and detail through
' Aggiorna_Archivi before printing. The shared recordsets rrcd0 and rrcd1 are reused across
' methods, so each must be closed through Close_rrcd before its next Open.
Option Strict Off
Option Explicit On
Imports ADODB
Friend Class I_Nota
	Inherits System.Windows.Forms.Form
	
	
	Dim Nr_Contatore_Reso As Double
	
	Dim Command As SqlClient.SqlCommand = cs.CreateCommand()
	
	''' <summary>
	''' Site of the note; Command1_Click requires it, and it is written to idsedecompetenza,
	''' idsedeamm and the detail row. Azzera_Riga sets it back to 0.
	''' </summary>
	Dim C_SedeT As Double
	Dim C_Banca As Double
	''' <summary>
	''' Account picked in DCBItem; it becomes idconto of the second partitadoppia row and of the
	''' Notadettaglio row.
	''' </summary>
	Dim c_conto1 As Double
	''' <summary>
	''' Customer picked in DataCombo2; Azzera and the F3 lookup set it back to 0.
	''' </summary>
	Dim C_Contatto As Double
	Dim C_Aliquota As Double
	Dim S_IndMail As String
	Dim NumeroBolla As Double
	Dim ImportoConVirgola As String
	''' <summary>
	''' Project picked in DcProgetto, copied to both partitadoppia rows and to the detail row.
	''' </summary>
	Dim C_Progetto As Double
	Dim C_Detrazione As Double
	Dim Intestazione As Boolean
	Dim TipoNota As Double
	Dim tuttibi As Double
	Dim I_arr As Double
	Dim C_Conto As Double
	Dim C_IdGruppo As Double
	Dim C_Id_Gruppo1 As Double
	''' <summary>
	''' Key of the saved note, built in Aggiorna_Archivi from site, year, note number and type.
	''' Because it is a Double, the digit string is held as a number, so a leading zero of the
	''' two-digit site is dropped.
	''' </summary>
	Dim C_IdNota As Double
	Dim C_TotaleVendite As Decimal
	''' <summary>
	''' "V" or "VR" from Combo4; it decides the report name, the note description and which side
	''' each partitadoppia row is posted on.
	''' </summary>
	Dim tipoiva As String
	Dim C_descrizioneNota As String
	Dim sql As String
	Dim valida As Boolean
	Dim C_Stato As Double
	Dim C_statoSpedizione As Double
	Dim C_statoAmministrazione As Double
	Dim Nr_Contatore_Iva As Double
	''' <summary>
	''' Transaction number read from contatorepd plus one; both partitadoppia rows and the
	''' NotaIntestazione header share it, and it is passed to AggiornaScadenziari.
	''' </summary>
	Dim Nr_ContatorePn As Double
	Dim C_Pagamento As Double
    ''' <summary>
    ''' Date taken from contatorend.iddate for the year of Data, with any time part dropped;
    ''' Leggi_Data_Definitiva and MemorizzaData set it.
    ''' </summary>
    Dim Data_definitiva As Date
	Dim N_NotaDettaglio As Double
	Dim Val_Data As String
	Dim Totale_Iva As Decimal
	Dim C_traiva As Double
	Dim C_TraIva1 As Double
	Dim DateControllo As Date
    ''' <summary>
    ''' IdNum of the temp-table row that Salvataggio_Contropartite edits; Azzera_Riga resets it to
    ''' 0.
    ''' </summary>
    Dim N_riga As Double
    Dim NN_riga As Double
	
	''' <summary>
	''' When the box is empty it proposes the date LeggiDataNotaDebito returns for the first day of
	''' the current year, then selects all text so typing replaces it.
	''' </summary>
	Private Sub Data_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Data.Enter
        With Data
            If IsNt(Data.Text) Then
                DateControllo = DateSerial(Year(Today), 1, 1)
                Data.Text = LeggiDataNotaDebito(DateControllo)
            End If
            .Select(0, Len(.Text))
        End With
    End Sub
	
	''' <summary>
	''' On Enter, the typed date is normalised by Formatta_data, which reports success in valida,
	''' and then checked with ControllaDate and ControllaDataNotaDebito. Only a date that passes
	''' both is written back and moves focus to the customer. When ControllaDataNotaDebito returns
	''' True, the box is refilled with LeggiDataNotaDebito's date instead.
	''' </summary>
	Private Sub Data_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles Data.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			If Not IsNt(Data.Text) Then
				Val_Data = Data.Text
				Formatta_data(Val_Data, valida)
				If valida = False Then
					Data.SelectionStart = 0
					Data.SelectionLength = Len(Data.Text)
					Data.Focus()
				Else
					Data.Text = Val_Data
				End If
			Else
				Data.Focus()
			End If
			' A text that still isn't a date stops here, before the CDate calls below.
			If Not IsDate(Data.Text) Then
				Data.Focus()
				Exit Sub
			End If
            If Not ControllaDate(CDate(Data.Text)) Then
                MsgBox(S_WrongDate(), MsgBoxStyle.Critical)
                Data.Focus()
            Else
                DateControllo = CDate(Data.Text)
                If ControllaDataNotaDebito(DateControllo) Then
                    MsgBox(S_WrongDate(), MsgBoxStyle.Exclamation)
                    Data.Text = LeggiDataNotaDebito(DateControllo)
                Else
                    Data.Text = Val_Data
                    DataCombo2.Focus()
                End If
            End If
        End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub Combo4_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Combo4.Enter
		With Combo4
			.Select(0, Len(.Text))
		End With
	End Sub
	
	''' <summary>
	''' Enter or Tab maps the item text to tipoiva, and any text matching neither item falls back to
	''' V. For example, Load sets the text to "V  - Vendite" without the leading space the items
	''' have, so it lands in the Else branch and still gives V. Leggi_Data_Definitiva then refreshes
	''' Data_definitiva before focus returns to the date.
	''' </summary>
	Private Sub Combo4_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles Combo4.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim c As String
		If KeyAscii = 13 Or KeyAscii = 9 Then
			c = Combo4.Text
			If c = " V  - Vendite" Then
				tipoiva = "V"
				Label5.Text = "Cliente"
			ElseIf c = " VR - Reso su Vendite" Then 
				tipoiva = "VR"
				Label5.Text = "Cliente"
			Else
				tipoiva = "V"
				Label5.Text = "Cliente"
				Data.Focus()
			End If
			Call Leggi_Data_Definitiva()
			Data.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Fills DCBItem with the accounts whose IdMacro is 1, joined to their group, each shown as
	''' name plus report code and sorted the same way.
	''' </summary>
	Private Sub CaricaConti()
        TblInput = "select "
        TblInput &= " IdConto, "
        TblInput &= " NomeConto + ' ' +  contoreport as nomeconto,"
        TblInput &= " IdProgetto,"
        TblInput &= " idGruppo,"
        TblInput &= " conti.IDTipoConto, "
        TblInput &= " conti.IdMacro,  "
        TblInput &= " gruppicoge.budgetitem"

        TblInput &= " from conti "
        TblInput &= " inner join  gruppicoge on conti.idGruppo=gruppicoge.idgruppo "
        TblInput &= " WHERE "
        ' LIKE '%.0' matches report codes ending in ".0", so a code such as 12.0 is left out while
        ' 12.3 is listed.
        TblInput &= "  conti.IdMacro = 1 and not contoreport like '%.0'"
        TblInput &= " order by NomeConto + ' ' +  contoreport"

        CaricaCB(DCBItem, TblInput, "NomeConto", "idconto")
        ' From here a failing name lookup is ignored and the box keeps its text.
        On Error Resume Next
        If IsNt(c_conto1) = False Then
            DCBItem.Text = CaricaValore("Conti", "NomeConto + ' ' +  contoreport As nomeconto", "idconto", c_conto1)
        End If
    End Sub

    ''' <summary>
    ''' Sums PrezzoUnitario over the table whose name is passed in; nome is pasted into the SQL as
    ''' both table and column prefix, so it must be a table name. The query yields one row. An empty
    ''' table gives a null sum, which is skipped, so the result stays 0.
    ''' </summary>
    Private Function F_NonImponibile(ByRef nome As String) As Decimal
        Dim r As New ADODB.Recordset
        Dim sql As String
        F_NonImponibile = 0
        sql = "SELECT "
        sql = sql & " SUM(" & nome & ".PrezzoUnitario) AS Importo"
        sql = sql & " FROM         "
        sql = sql & " " & nome & " "
        With r
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            Do While Not r.EOF
                If Not IsNt(r.Fields("Importo").Value) Then
                    F_NonImponibile = F_NonImponibile + r.Fields("Importo").Value

                End If
                r.MoveNext()
            Loop
            r.Close()
        End With


    End Function

    ''' <summary>
    ''' Returns True only when type, date, customer and C_Conto are all set; otherwise it moves
    ''' focus to the first missing input and returns False.
    ''' </summary>
    Private Function Controlla() As Boolean

		Controlla = False
		If IsNt(tipoiva) Then
			Me.Combo4.Focus()
		ElseIf Not IsDate(Data.Text) Then 
			Data.Focus()
		ElseIf IsNt(C_Contatto) Then 
			Me.DataCombo2.Text = ""
			Me.DataCombo2.Focus()
		ElseIf Not IsDate(Data.Text) Then 
			Data.Focus()
		ElseIf IsNt(C_Conto) Then 
			Me.DataCombo2.Focus()
		Else
			Controlla = True
		End If
		
	End Function
	
	''' <summary>
	''' An empty selection is ignored; otherwise the project id is kept in C_Progetto and focus
	''' moves to the account.
	''' </summary>
	Private Sub DcProgetto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcProgetto.SelectionChangeCommitted
		If DcProgetto.SelectedValue Is Nothing Then
		Else
			C_Progetto = DcProgetto.SelectedValue
			DcProgetto.Text = DcProgetto.SelectedItem.ToString
			DCBItem.Focus()
		End If
	End Sub
	
	''' <summary>
	''' Enter or Tab moves on to the account only when C_Progetto is above 101; a project id of 50,
	''' for example, keeps focus on this box.
	''' </summary>
	Private Sub DcProgetto_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgetto.KeyPress
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			If IsNt(C_Progetto) Then Exit Sub
			If Not IsNt(C_Progetto) And C_Progetto > 101 Then
				DCBItem.Focus()
			End If
		End If
	End Sub
	''' <summary>
	''' Same mapping as Combo4_KeyPress, for picks made with the mouse or arrow keys.
	''' </summary>
	Private Sub Combo4_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Combo4.SelectedIndexChanged
		Dim c As String
		c = Combo4.Text
		If c = " V  - Vendite" Then
			tipoiva = "V"
			Label5.Text = "Cliente"
		ElseIf c = " VR - Reso su Vendite" Then 
			tipoiva = "VR"
			Label5.Text = "Cliente"
		Else
			tipoiva = "V"
			Label5.Text = "Cliente"
			Data.Focus()
		End If
        Call Leggi_Data_Definitiva()
		Data.Focus()
	End Sub

    ''' <summary>
    ''' Keeps the chosen account id in c_conto1 and moves to the amount; a null selection leaves
    ''' c_conto1 as it was.
    ''' </summary>
    Private Sub DCBItem_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCBItem.SelectionChangeCommitted
        If DCBItem.SelectedValue Is Nothing Then
            Exit Sub
        End If
        c_conto1 = DCBItem.SelectedValue
        DCBItem.Text = DCBItem.SelectedItem.ToString
        If IsNt(c_conto1) = True Then Exit Sub
        PrezzoUnitario.Focus()
    End Sub

    ''' <summary>
    ''' Reloads the shown account name from c_conto1 on entry; errors from the lookup are ignored.
    ''' </summary>
    Private Sub DCBItem_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DCBItem.Enter
        On Error Resume Next
        If Not IsNt(c_conto1) Then
            DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' +contoreport as nomeconto", "idconto", c_conto1)
        End If
        With DCBItem
            DCBItem.Select(0, Len(DCBItem.Text))
        End With

    End Sub

    ''' <summary>
    ''' Enter or Tab stays on the account box while c_conto1 is 0, so the amount can't be reached by
    ''' keyboard without an account.
    ''' </summary>
    Private Sub DCBItem_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            If c_conto1 = 0 Then
                DCBItem.Focus()
                Exit Sub
            End If
            PrezzoUnitario.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Saves and prints the note. The checks run in the order date, customer, project, amount,
    ''' description, site; each stops on the first gap with focus on that input, and the account is
    ''' not checked here. After the Yes/No confirmation the print dialog is shown before any number
    ''' is taken, so cancelling there leaves the counters untouched.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command1.Click
        If IsNt(Data.Text) = True Then
            Data.Focus()
            Exit Sub
        End If
        If IsNt(C_Contatto) Then
            Me.DataCombo2.Focus()
            Exit Sub
        End If
        If IsNt(C_Progetto) = True Then
            DcProgetto.Focus()
            Exit Sub
        End If

        If IsNt(PrezzoUnitario.Text) = True Then
            PrezzoUnitario.Focus()
            Exit Sub
        End If
        If IsNt(Articolo.Text) Then
            Articolo.Focus()
            Exit Sub
        End If

        If IsNt(C_SedeT) = True Then
            ComboSede.Focus()
            Exit Sub
        End If
        If IsNt(C_Contatto) = True Then Exit Sub

        ' Closes the shared recordsets so rrcd1 can be opened below.
        ModuliUniversali.Close_rrcd()
        If MsgBox(S_Sicuro(), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        On Error GoTo ErrorHandler

        Err.Clear()
        If Not Me.CommonDialog1.ShowDialog() = DialogResult.OK Then Exit Sub

        If IsNt(Err) = False Then
            Exit Sub
        End If


        ' From here an error shows its message and Resume Next carries on with the next statement,
        ' so a failed step does not stop the save.
        On Error GoTo ErrorePrimaNota
L0:
        ' Reads the contatorepd counter and proposes the next value; the table is only read here
        ' and is written by the UPDATE further down. A stored 41, for example, gives transaction
        ' number 42.
        With rrcd1
            sql = "SELECT "
            sql = sql & vbCrLf & " contatore "
            sql = sql & vbCrLf & " From "
            sql = sql & vbCrLf & " contatorepd"
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            NumeroPrimaNota.Text = .Fields("Contatore").Value + 1
            .Close()
        End With
        Nr_ContatorePn = NumeroPrimaNota.Text
        ' The save stops while IsNt holds for the number.
        If IsNt(Nr_ContatorePn) Then Exit Sub

' ErroreNota is only a label; no On Error points to it, and control falls into it from above.
ErroreNota:
        ' Takes the next note number for the year of Data from contatorend and writes it back at
        ' once. With a stored Contatore of 7 the note gets 8 and the row now holds 8. With no row
        ' for that year, a new row starting at 1 is added.
        With rrcd1
            sql = "SELECT "
            sql = sql & vbCrLf & " * "
            sql = sql & vbCrLf & " From "
            sql = sql & vbCrLf & " contatorend"
            sql = sql & vbCrLf & " where anno =" & Year(CDate(Data.Text))
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                NumeroNota.Text = .Fields("Contatore").Value + 1
                .Fields("Contatore").Value = .Fields("Contatore").Value + 1

            Else

                .AddNew()
                .Fields("anno").Value = Year(CDate(Data.Text))
                .Fields("Descrizione").Value = "Note di Debito "
                .Fields("iddate").Value = Data.Text
                .Fields("Contatore").Value = 1
                Me.NumeroNota.Text = .Fields("Contatore").Value
            End If
            .Update()
            .Close()
        End With

        ' The save stops while IsNt holds for the note number.
        If IsNt(NumeroNota) Then
            Exit Sub
        End If


        ' Stores the transaction number taken above, so the next note gets the following value.
        sql = "update  "
        sql = sql & vbCrLf & " contatorepd"
        sql = sql & vbCrLf & " set  "
        sql = sql & vbCrLf & " contatore= " & NumeroPrimaNota.Text
        EseguiSqlComm(sql)
        ' Aggiorna_Iva sets Errore when posting fails, and the save stops then, but both counters
        ' have already been advanced.
        Call Aggiorna_Iva()
        If Errore Then Exit Sub
        ' Aggiorna_Archivi sets C_IdNota, which CreaNotaDescrizione below needs, so this order
        ' must stay.
        Call Aggiorna_Archivi()
        Call Close_rrcd()

        Call CreaStampaNota()
        Call CreaNotaDescrizione(C_IdNota, CDate(Data.Text), CDec(Me.PrezzoUnitario.Text), 0, NumeroNota.Text)
        ' Type V prints the "Nota" report and any other type prints the "Accredito" report; this
        ' first call passes 0 and the second call below passes 2.
        If tipoiva = "V" Then
            Call AccessReportFatture(Percorso_db, "Nota", 0)
        Else
            Call AccessReportFatture(Percorso_db, "Accredito", 0)
        End If
        On Error GoTo ErrorHandler

        Err.Clear()
        ' Cancelling this second dialog skips only the second report call. The note is already
        ' saved, so Command1 is disabled and the form is cleared.
        If Not Me.CommonDialog1.ShowDialog() = DialogResult.OK Then
            Command1.Enabled = False
            Azzera()
            Exit Sub
        End If

        If IsNt(Err) = False Then Exit Sub
        On Error GoTo ErrorePrimaNota

        If tipoiva = "V" Then
            Call AccessReportFatture(Percorso_db, "Nota", 2)
        Else
            Call AccessReportFatture(Percorso_db, "Accredito", 2)
        End If
        ' Disabled after a save until Command3 re-enables it, so each note needs a clear before
        ' another save.
        Command1.Enabled = False
        Azzera()
' Reached by normal flow as well as by errors, and simply leaves.
ErrorHandler:
        Exit Sub
' Shows the error and resumes at the statement after the failing one.
ErrorePrimaNota:


        MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Clears the form and re-enables saving after Command1_Click has disabled it.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command3.Click
        Azzera()
        Command1.Enabled = True
    End Sub

    ''' <summary>
    ''' Enter or Tab moves on to payment terms only when a customer has been picked.
    ''' </summary>
    Private Sub DataCombo2_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo2.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then

            If Not IsNt(C_Contatto) Then
                Me.DataCombo3.Focus()
            Else
            End If
        Else

        End If
    End Sub
    Private Sub DataCombo3_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DataCombo3.Enter
        With DataCombo3
            .Select(0, Len(DataCombo3.Text))
        End With
    End Sub
    ''' <summary>
    ''' Keeps the chosen payment terms in C_Pagamento and moves to the description.
    ''' </summary>
    Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo3.SelectionChangeCommitted
        If DataCombo3.SelectedValue Is Nothing Then
        Else
            C_Pagamento = DataCombo3.SelectedValue
            DataCombo3.Text = DataCombo3.SelectedItem.ToString
            Me.Articolo.Focus()
        End If
    End Sub

    Private Sub DataCombo3_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo3.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            Articolo.Focus()
        End If
    End Sub
    Private Sub Articolo_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Articolo.Enter
        With Articolo
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' Down or F3 with no modifier strips tab characters from the description and, when text
    ''' remains, moves to the project. KeyData keeps Shift, Ctrl and Alt above the low 16 bits, so
    ''' integer division by &amp;H10000 leaves 0 only when none is held. Shift+Down gives 1, so
    ''' nothing happens.
    ''' </summary>
    Private Sub Articolo_KeyUp(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles Articolo.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If (KeyCode = System.Windows.Forms.Keys.Down Or KeyCode = System.Windows.Forms.Keys.F3) And Shift = 0 Then
            Me.Articolo.Text = Replace(Me.Articolo.Text, vbTab, "")
            If Not IsNt(Me.Articolo.Text) Then
                DcProgetto.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Makes sure contatorend has a row for the year of Data, adding one when missing, and stores
    ''' Data as its iddate; Data_definitiva is then set from that value without time. Errors are
    ''' ignored, and rrcd0 is left open for the caller's Close_rrcd. Aggiorna_Iva calls it after
    ''' posting, so the row's iddate follows the latest saved note.
    ''' </summary>
    Private Sub MemorizzaData()
        On Error Resume Next

        If IsNt(Data.Text) = False Then
            sql = " select * from contatorend where anno = " & Year(CDate(Data.Text))
            rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            With rrcd0
                If .EOF Then
                    .AddNew()
                    .Fields("anno").Value = Year(CDate(Data.Text))
                    .Fields("Descrizione").Value = "Note di Debito " & .Fields("anno").Value
                End If
                .Fields("iddate").Value = Data.Text
                Data_definitiva = DateSerial(Year(.Fields("iddate").Value), Month(.Fields("iddate").Value), DateAndTime.Day(.Fields("iddate").Value))
                .Update()
            End With
        End If

    End Sub
    ''' <summary>
    ''' Posts the note as two partitadoppia rows sharing Nr_ContatorePn: first the customer row,
    ''' then the account row with the amount on the opposite side. For type V the customer row takes
    ''' the amount in eurodepositi and the account row takes it in europrelievi. For other types the
    ''' sides are swapped.
    ''' </summary>
    Private Sub Aggiorna_Iva()

        Call Close_rrcd()

        ' The filter only serves to get an updatable recordset to AddNew into; this code adds rows
        ' and changes no existing ones. Close_rrcd runs first because an ADODB recordset that is
        ' still open cannot be opened again.
        ' Any failing step jumps to err_, which shows the error, sets Errore and stops the save.
        Errore = False
        On Error GoTo err_
        rrcd1.Open("select * from partitadoppia where  idtransazione =0", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        rrcd1.AddNew()

        If tipoiva = "V" Then
            rrcd1.Fields("description").Value = "Nota N. " & NumeroNota.Text
            rrcd1.Fields("description").Value = rrcd1.Fields("description").Value & " " & Mid(DataCombo2.Text, 1, 40)

        Else
            rrcd1.Fields("description").Value = "Nota di Storno N. " & NumeroNota.Text
            rrcd1.Fields("description").Value = rrcd1.Fields("description").Value & " " & Mid(DataCombo2.Text, 1, 40)


        End If

        rrcd1.Fields("idContatto").Value = C_Contatto

        ' The group comes from the customer through IdGruppoRiLeggi.
        rrcd1.Fields("idGruppo").Value = IdGruppoRiLeggi(rrcd1.Fields("idContatto").Value)

        If tipoiva = "V" Or tipoiva = "AR" Or tipoiva = "RA" Or tipoiva = "VD" Then
            rrcd1.Fields("ImportoDepositi").Value = 0

            rrcd1.Fields("eurodepositi").Value = PrezzoUnitario.Text


            rrcd1.Fields("ImportoPrelievi").Value = 0

            rrcd1.Fields("europrelievi").Value = 0

        Else
            rrcd1.Fields("ImportoPrelievi").Value = 0

            rrcd1.Fields("europrelievi").Value = PrezzoUnitario.Text


            rrcd1.Fields("ImportoDepositi").Value = 0

            rrcd1.Fields("eurodepositi").Value = 0

        End If
        ' A negative amount is moved to the other column as a positive value. For example, type V
        ' with -100 leaves eurodepositi at -100, so the second check sets europrelievi to 100 and
        ' eurodepositi to 0. The Importo pair is always 0 here, so only the euro pair can flip.
        If rrcd1.Fields("europrelievi").Value < 0 Then
            rrcd1.Fields("eurodepositi").Value = rrcd1.Fields("europrelievi").Value * -1
            rrcd1.Fields("europrelievi").Value = 0
        End If

        If rrcd1.Fields("eurodepositi").Value < 0 Then
            rrcd1.Fields("europrelievi").Value = rrcd1.Fields("eurodepositi").Value * -1
            rrcd1.Fields("eurodepositi").Value = 0
        End If
        If rrcd1.Fields("ImportoPrelievi").Value < 0 Then
            rrcd1.Fields("ImportoDepositi").Value = rrcd1.Fields("ImportoPrelievi").Value * -1
            rrcd1.Fields("ImportoPrelievi").Value = 0
        End If

        If rrcd1.Fields("ImportoDepositi").Value < 0 Then
            rrcd1.Fields("ImportoPrelievi").Value = rrcd1.Fields("ImportoDepositi").Value * -1
            rrcd1.Fields("ImportoDepositi").Value = 0
        End If


        rrcd1.Fields("dataTransazione").Value = Data.Text

        rrcd1.Fields("DataReport").Value = Data.Text

        rrcd1.Fields("Aliquota").Value = 0

        rrcd1.Fields("QuotaDeduzione").Value = 0

        rrcd1.Fields("IDPagamento").Value = C_Pagamento

        rrcd1.Fields("Spunta").Value = 0

        rrcd1.Fields("Correzione").Value = 0
        rrcd1.Fields("definito").Value = 0

        rrcd1.Fields("idprogetto").Value = Progetto_Collegato(rrcd1.Fields("idconto").Value)
        rrcd1.Fields("IdProgetto").Value = C_Progetto
        rrcd1.Fields("IdValuta").Value = 1001

        rrcd1.Fields("idsede").Value = Id_sedeglobale
        rrcd1.Fields("idsedecompetenza").Value = C_SedeT
        rrcd1.Fields("idsedeamm").Value = C_SedeT
        rrcd1.Fields("TassoCambio").Value = 1

        rrcd1.Fields("numerotransazione").Value = Nr_ContatorePn
        rrcd1.Fields("tipoiva").Value = tipoiva
        rrcd1.Fields("DataFattura").Value = Data.Text
        ' Only the customer row carries TraIva, tipoiva, DataFattura and NumeroFattura; the
        ' account row below leaves them unset.
        rrcd1.Fields("TraIva").Value = 1

        If tipoiva = "V" Then
            rrcd1.Fields("NumeroFattura").Value = NumeroNota.Text

        Else
            rrcd1.Fields("NumeroFattura").Value = NumeroNota.Text


        End If
        rrcd1.Update()

        rrcd1.AddNew()

        If tipoiva = "V" Then
            rrcd1.Fields("description").Value = "Nota N. " & NumeroNota.Text
            rrcd1.Fields("description").Value = rrcd1.Fields("description").Value & " " & Mid(DataCombo2.Text, 1, 40)


        Else
            rrcd1.Fields("description").Value = "Nota di Storno N. " & NumeroNota.Text
            rrcd1.Fields("description").Value = rrcd1.Fields("description").Value & " " & Mid(DataCombo2.Text, 1, 40)

        End If

        ' The account row has idContatto 0 and takes its group from Conto_Collegato on the picked
        ' account.
        rrcd1.Fields("idconto").Value = c_conto1

        rrcd1.Fields("IdGruppo").Value = Conto_Collegato(rrcd1.Fields("idconto").Value)
        rrcd1.Fields("idContatto").Value = 0
        If tipoiva = "V" Or tipoiva = "AR" Or tipoiva = "RA" Or tipoiva = "VD" Then
            rrcd1.Fields("ImportoDepositi").Value = 0

            rrcd1.Fields("eurodepositi").Value = 0

            rrcd1.Fields("ImportoPrelievi").Value = 0

            rrcd1.Fields("europrelievi").Value = PrezzoUnitario.Text

        Else
            rrcd1.Fields("ImportoPrelievi").Value = 0

            rrcd1.Fields("europrelievi").Value = 0

            rrcd1.Fields("ImportoDepositi").Value = 0

            rrcd1.Fields("eurodepositi").Value = PrezzoUnitario.Text

        End If
        If rrcd1.Fields("europrelievi").Value < 0 Then
            rrcd1.Fields("eurodepositi").Value = rrcd1.Fields("europrelievi").Value * -1
            rrcd1.Fields("europrelievi").Value = 0

        End If
        If rrcd1.Fields("eurodepositi").Value < 0 Then
            rrcd1.Fields("europrelievi").Value = rrcd1.Fields("eurodepositi").Value * -1
            rrcd1.Fields("eurodepositi").Value = 0

        End If
        If rrcd1.Fields("ImportoPrelievi").Value < 0 Then
            rrcd1.Fields("ImportoDepositi").Value = rrcd1.Fields("ImportoPrelievi").Value * -1
            rrcd1.Fields("ImportoPrelievi").Value = 0

        End If
        If rrcd1.Fields("ImportoDepositi").Value < 0 Then
            rrcd1.Fields("ImportoPrelievi").Value = rrcd1.Fields("ImportoDepositi").Value * -1
            rrcd1.Fields("ImportoDepositi").Value = 0

        End If
        rrcd1.Fields("DataReport").Value = Data.Text

        rrcd1.Fields("idprogetto").Value = Progetto_Collegato(rrcd1.Fields("idconto").Value)
        rrcd1.Fields("IdProgetto").Value = C_Progetto

        rrcd1.Fields("idsede").Value = Id_sedeglobale

        rrcd1.Fields("idsedecompetenza").Value = C_SedeT
        rrcd1.Fields("idsedeamm").Value = C_SedeT
        rrcd1.Fields("TassoCambio").Value = 1
        rrcd1.Fields("numerotransazione").Value = Nr_ContatorePn
        rrcd1.Fields("IdValuta").Value = 1001
        rrcd1.Fields("dataTransazione").Value = Data.Text
        rrcd1.Fields("IDPagamento").Value = C_Pagamento

        rrcd1.Fields("Spunta").Value = 0

        rrcd1.Fields("Correzione").Value = 0
        rrcd1.Fields("definito").Value = 0

        rrcd1.Update()

        ' With both rows saved, errors are ignored while the schedules for this transaction are
        ' refreshed and contatorend gets the note date.
        On Error Resume Next
        rrcd1.Close()
        CalcolaScadenze.AggiornaScadenziari(Nr_ContatorePn, Id_sedeglobale, False)
        Call MemorizzaData()

        ModuliUniversali.Close_rrcd()

        Exit Sub


        MsgBox(Err.Description)
        Resume Next
' Errore tells Command1_Click to stop before writing the note archives.
err_:
        MsgBox(Err.Description)
        Errore = True
        Close_rrcd()

    End Sub
    ''' <summary>
    ''' Writes the note itself under one idnota: a NotaIntestazione header, a NotaDescrizone row
    ''' with the trimmed description, and a Notadettaglio row with amount, project, account and
    ''' site. Any error shows its message and Resume Next continues with the next statement. Errore
    ''' is not set here, so Command1_Click goes on to printing.
    ''' </summary>
    Private Sub Aggiorna_Archivi()
        On Error GoTo errore
        ' The table name is passed as the source, so the recordset opens the whole table to add
        ' one row.
        rrcd1.Open("NotaIntestazione", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        With rrcd1


            .AddNew()

            If tipoiva = "V" Then
                ' idnota is the two-digit site, the four-digit year, the five-digit note number
                ' and a final 1 for type V or 2 otherwise. For site 3 and note 8 of type V it
                ' reads "03", then the year, then "00008" and "1".
                .Fields("idnota").Value = Format(Id_sedeglobale, "00") & Format(Year(CDate(Data.Text)), "0000") & Format(NumeroNota.Text, "00000") & "1"
                C_IdNota = Format(Id_sedeglobale, "00") & Format(Year(CDate(Data.Text)), "0000") & Format(NumeroNota.Text, "00000") & "1"
            Else
                .Fields("idnota").Value = Format(Id_sedeglobale, "00") & Format(Year(CDate(Data.Text)), "0000") & Format(NumeroNota.Text, "00000") & "2"
                C_IdNota = Format(Id_sedeglobale, "00") & Format(Year(CDate(Data.Text)), "0000") & Format(NumeroNota.Text, "00000") & "2"
            End If
            .Fields("idContatto").Value = C_Contatto
            .Fields("nomesocietà").Value = F_RagioneSociale(.Fields("idContatto").Value)
            .Fields("indirizzo").Value = Indirizzo.Text
            .Fields("città").Value = DataCombo5.Text
            .Fields("statooprovincia").Value = statooprovincia.Text
            .Fields("cap").Value = Cap.Text
            .Fields("IdStato").Value = C_Stato
            .Fields("IDPagamento").Value = C_Pagamento
            .Fields("IdBanca").Value = C_Banca
            .Fields("numerotransazione").Value = Nr_ContatorePn
            .Fields("idsede").Value = Id_sedeglobale

            .Fields("dataTransazione").Value = Data.Text

            .Fields("TassoCambio").Value = 1

            .Fields("IdValuta").Value = 1001
            .Fields("idGruppo").Value = IdGruppoRiLeggi(.Fields("idContatto").Value)
            .Fields("ImportoNota").Value = PrezzoUnitario.Text

            .Fields("NumeroNota").Value = NumeroNota.Text
            .Fields("DataNota").Value = Data.Text
            .Update()

        End With
        rrcd1.Close()

        On Error GoTo errore


        ' The idNota = 0 filter gives an updatable recordset to AddNew into without loading
        ' existing rows.
        rrcd1.Open("select * from NotaDescrizone where idNota = 0 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        With rrcd1
            .AddNew()
            .Fields("idnota").Value = C_IdNota
            .Fields("Descrizione").Value = Trim(Articolo.Text)
            .Update()
            .Close()
        End With

        On Error Resume Next

        rrcd1.Open("select * from Notadettaglio where idNota = 0 ", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        With rrcd1
            .AddNew()
            On Error GoTo errore
            .Fields("idnota").Value = C_IdNota
            .Fields("PrezzoUnitario").Value = PrezzoUnitario.Text

            .Fields("TassoCambio").Value = 1
            .Fields("idprogetto").Value = C_Progetto
            .Fields("idconto").Value = c_conto1
            .Fields("idsede").Value = C_SedeT
            .Update()
        End With
        rrcd1.Close()

        Call Close_rrcd()
        Exit Sub
Errore:

        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Writes the current line into the per-computer temp table named tempdettaglioNota plus
    ''' NomePc. It adds a new row when N_riga is unset, otherwise it updates the row whose IdNum
    ''' equals N_riga. Errore is set True first, so any early exit on a missing input leaves it
    ''' True. It turns False only at the end, which On Error Resume Next lets the code reach even
    ''' when a write fails.
    ''' </summary>
    Private Sub Salvataggio_Contropartite()
        Errore = True
        On Error Resume Next
        If IsNt(tipoiva) = True Then
            Combo4.Focus()
            Exit Sub
        End If
        If IsNt(C_Progetto) Then
            DcProgetto.Focus()
            Exit Sub

        End If

        If IsNt(C_SedeT) = True Then
            ComboSede.Focus()
            Exit Sub
        End If

        If IsNt(c_conto1) = True Then
            DCBItem.Focus()
            Exit Sub
        End If
        If IsNt(Articolo.Text) Then
            Articolo.Focus()
            Exit Sub
        End If
        If Not IsDate(Data.Text) Then
            Data.Focus()
            Exit Sub
        End If
        If IsNt(DataCombo1.Text) Then
            DataCombo1.Focus()
            Exit Sub
        End If
        If Not IsDate(Data.Text) Then
            Data.Focus()
            Exit Sub

        End If
        If IsNumeric(PrezzoUnitario.Text) = False Then
            PrezzoUnitario.Focus()
            Exit Sub
        End If

        NomeTemp = "tempdettaglioNota" & NomePc
        ' The description is cut to its first 3000 characters.
        If Len(Articolo.Text) > 3000 Then
            Articolo.Text = Mid(Articolo.Text, 1, 3000)
        End If

        If IsNt(N_riga) = True Then
            sql = "select * from " & NomeTemp
            ' This open locks optimistically; the other opens lock pessimistically.
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            rrcd1.AddNew()
            rrcd1.Fields("IdNotaDettaglio").Value = 0
            rrcd1.Fields("idnota").Value = 0

        Else
            sql = "select * from " & NomeTemp & " where IdNum=" & N_riga
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            rrcd1.MoveFirst()

        End If

        rrcd1.Fields("PrezzoUnitario").Value = PrezzoUnitario.Text

        rrcd1.Fields("TassoCambio").Value = 1

        rrcd1.Fields("idprogetto").Value = C_Progetto
        rrcd1.Fields("idsede").Value = C_SedeT
        rrcd1.Fields("idconto").Value = c_conto1
        rrcd1.Update()
        Call Close_rrcd()

        Errore = False
    End Sub
    ''' <summary>
    ''' Resets the line inputs: amount to 0 with two decimals, row number, project, site and
    ''' account.
    ''' </summary>
    Private Sub Azzera_Riga()
        On Error Resume Next
        PrezzoUnitario.Text = FormatNumber(0, 2)

        N_riga = 0

        C_Progetto = 0
        C_SedeT = 0
        c_conto1 = 0
        DcProgetto.Text = ""
        ComboSede.Text = ""
        DCBItem.Text = ""
    End Sub
    ''' <summary>
    ''' Recreates the temp table and clears the line and the customer block. The date, type and note
    ''' numbers are kept, so the next note starts from the same date and type.
    ''' </summary>
    Private Sub Azzera()
        On Error Resume Next
        Call CreaTempDettaglioNota()
        NomeTemp = "TempDettaglioNota" & NomePc

        Call Azzera_Riga()
        C_descrizioneNota = "Rilevata Nota Nr."
        DataCombo2.Text = ""
        C_Contatto = 0
        S_IndMail = ""
        Totale_Iva = 0
        C_Stato = 0
        C_statoSpedizione = 0
        C_statoAmministrazione = 0

        PrezzoUnitario.Text = FormatNumber(0, 2)
        DataCombo2.Text = ""
        Indirizzo.Text = ""
        Cap.Text = ""
        DataCombo5.Text = ""
        statooprovincia.Text = ""
        Me.Articolo.Text = ""

    End Sub
    Private Sub Command4_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command4.Click
        Call Close_rrcd()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Keeps the picked customer in C_Contatto and moves to payment terms.
    ''' </summary>
    Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo2.SelectionChangeCommitted
        If DataCombo2.SelectedValue Is Nothing Then
        Else
            C_Contatto = DataCombo2.SelectedValue
            DataCombo2.Text = DataCombo2.SelectedItem.ToString
            If Not IsNt(C_Contatto) Then
                DataCombo3.Focus()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Fills the address boxes from the contatti row of C_Contatto. A null IdStato falls back to
    ''' state 1 for all three state fields. The state description is looked up in stati both inside
    ''' the row block and again after it. Errors while copying fields are ignored.
    ''' </summary>
    Private Sub Visualizza_Indirizzi()
        If IsNt(C_Contatto) = True Then Exit Sub


        sql = "Select * from contatti where idcontatto = " & C_Contatto
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
        Dim r31 As New ADODB.Recordset
        If Not rrcd0.EOF Then
            On Error Resume Next
            With rrcd0
                On Error Resume Next
                Cap.Text = .Fields("cap").Value
                Indirizzo.Text = .Fields("indirizzo").Value
                If Not IsNt(.Fields("IdStato").Value) Then
                    C_Stato = .Fields("IdStato").Value
                    C_statoSpedizione = .Fields("IdStato").Value
                    C_statoAmministrazione = .Fields("IdStato").Value
                Else
                    C_Stato = 1
                    C_statoSpedizione = 1
                    C_statoAmministrazione = 1
                End If
                r31.Open("Select * from stati where idstato=" & C_Stato, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not r31.EOF Then
                    If Not IsNt(r31.Fields(1).Value) Then
                        DataCombo1.Text = r31.Fields("DescStato").Value
                    End If
                End If
                r31.Close()
                DataCombo5.Text = .Fields("città").Value
                statooprovincia.Text = .Fields("statooprovincia").Value
            End With
        End If
        rrcd0.Close()

        If IsNt(C_Pagamento) = False Then
            DataCombo3.Text = CaricaValore("condizionipagamento", "Descrizione", "Idpagamento", C_Pagamento)
        End If

        If IsNt(C_Stato) = True Then
            C_Stato = 1
        End If
        If IsNt(C_statoSpedizione) Then
            C_statoSpedizione = 1
        End If
        If IsNt(C_statoAmministrazione) Then
            C_statoAmministrazione = 1
        End If
        r31.Open("Select * from stati where idstato=" & C_Stato, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not r31.EOF Then
            If Not IsNt(r31.Fields(1).Value) Then
                DataCombo1.Text = r31.Fields("DescStato").Value
            End If
        End If
        r31.Close()
    End Sub

    ''' <summary>
    ''' F3 clears the customer, opens the "anagrafica" form through LoadForm and hides this form.
    ''' </summary>
    Private Sub DataCombo2_KeyUp(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles DataCombo2.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0 Then
            Me.Cursor = System.Windows.Forms.Cursors.AppStarting
            C_Contatto = 0
            Id_Fornitore = 0
            Call LoadForm(("anagrafica"), True)
            Me.Hide()

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub
    ''' <summary>
    ''' The customer box can be entered only with a valid date for which DataDefinitivaLeggi returns
    ''' True; otherwise focus goes back to the date.
    ''' </summary>
    Private Sub DataCombo2_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DataCombo2.Enter
        If Not IsDate(Data.Text) Then
            Data.Focus()
            Exit Sub
        End If

        If DataDefinitivaLeggi(CDate(Data.Text)) = True Then

        Else
            Data.Focus()
            Exit Sub

        End If

        If Not IsNt(C_Contatto) Then
            Me.DataCombo2.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Contatto)
        End If
        With DataCombo2
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' On leaving, payment terms come from the customer's idpagamento, or from F_PagStandard when
    ''' that is empty, and the terms name is shown.
    ''' </summary>
    Private Sub DataCombo2_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DataCombo2.Leave
        If IsNt(C_Contatto) = False Then
            If IsNt(C_Contatto) = False Then
                Dim a As String
                a = CaricaValore("contatti", "idpagamento", "idcontatto", C_Contatto)
                If IsNt(a) = False Then
                    C_Pagamento = CaricaValore("contatti", "idpagamento", "idcontatto", C_Contatto)
                Else
                    C_Pagamento = F_PagStandard()
                End If
                DataCombo3.Text = CaricaValore("condizionipagamento ", "Descrizione", "Idpagamento", C_Pagamento)


            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets the type to V, reads Data_definitiva, closes the shared recordsets and calls ApriTabT
    ''' before putting focus on the date.
    ''' </summary>
    Private Sub Carica_Apertura()
        tipoiva = "V"

        Call Leggi_Data_Definitiva()
        Call Close_rrcd()

        ApriDataBases.ApriTabT()


        On Error Resume Next
        Data.Enabled = True
        Data.Enabled = True
        On Error Resume Next
        Data.Focus()
    End Sub

    ''' <summary>
    ''' Reads iddate of the contatorend row for the year in Data into Data_definitiva, dropping the
    ''' time part. A null iddate gives a fixed fallback date, and a missing row for the year leaves
    ''' Data_definitiva unchanged. Nothing happens while Data is empty.
    ''' </summary>
    Private Sub Leggi_Data_Definitiva()

        If IsNt(Data.Text) = False Then
            sql = " select * from contatorend where anno = " & Year(CDate(Data.Text))
            rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF Then
                rrcd0.MoveFirst()

                If IsNt(rrcd0.Fields("iddate").Value) = False Then
                    Data_definitiva = DateSerial(Year(rrcd0.Fields("iddate").Value), Month(rrcd0.Fields("iddate").Value), DateAndTime.Day(rrcd0.Fields("iddate").Value))
                Else
                    Data_definitiva = DateSerial(2010, 1, 1)
                End If
            End If

            rrcd0.Close()
        End If

    End Sub
    ''' <summary>
    ''' Creates the temp table, loads the account, payment terms, customer and project lists, adds
    ''' the two type items and starts with type V, then puts focus on the type box.
    ''' </summary>
    Private Sub I_Nota_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load

        Call CreaTempDettaglioNota()
        NomeTemp = "TempDettaglioNota" & NomePc


        ' This second assignment is the one that stays, so NomeTemp ends up with the lower-case
        ' "tempdettaglioNota" prefix.
        NomeTemp = "tempdettaglioNota" & NomePc


        Call CaricaConti()


        On Error Resume Next

        CaricaCB(DataCombo3, "SELECT Idpagamento, Descrizione From condizionipagamento ORDER BY  Descrizione", "descrizione", "idpagamento")

        On Error Resume Next
        sql = "SELECT IdContatto, nomesocietà as NomeSocietà,  Città,idgruppo,idpagamento,idgruppo From contatti  ORDER BY nomesocietà,  Città"


        CaricaCB(DataCombo2, sql, "nomesocietà", "idcontatto")
        On Error Resume Next

        With Combo4
            .Items.Add(" V  - Vendite")
            .Items.Add(" VR - Reso su Vendite")
        End With
        tipoiva = "V"
        Combo4.Text = "V  - Vendite"
        Call Carica_Apertura()
        Call CreaStampaNota()
        CaricaCB(DcProgetto, "SELECT ID, titolobreve From progetti   ORDER BY titolobreve", "TitoloBreve", "id")
        On Error Resume Next
        Data.Enabled = True
        On Error Resume Next
        Combo4.Focus()
        Exit Sub

        MsgBox(Err.Description)
        Resume Next

    End Sub

    ''' <summary>
    ''' Closes the shared recordsets and calls Back_Form when the form closes.
    ''' </summary>
    Private Sub I_Nota_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Call Close_rrcd()

        Call Back_Form()

    End Sub
    Private Sub PrezzoUnitario_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles PrezzoUnitario.Enter
        With PrezzoUnitario
        End With
        With PrezzoUnitario
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' Enter or Tab normalises the amount with ControllaVirgola, shows it with two decimals and
    ''' moves to the save button; an empty box becomes 0 with two decimals. Keys.Return and Keys.Tab
    ''' equal the character codes 13 and 9, so comparing them to KeyAscii works.
    ''' </summary>
    Private Sub PrezzoUnitario_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles PrezzoUnitario.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Return Or KeyAscii = System.Windows.Forms.Keys.Tab Then
            Err.Clear()
            If Not IsNt(PrezzoUnitario.Text) Then
                ImportoConVirgola = PrezzoUnitario.Text
                Call ControllaVirgola(ImportoConVirgola)
                PrezzoUnitario.Text = FormatNumber(ImportoConVirgola, 2)
                Command1.Focus()
            Else
                PrezzoUnitario.Text = FormatNumber(0, 2)
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
