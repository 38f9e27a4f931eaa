' Drives the amount fields of a transaction-entry form whose rows live in a per-machine table
' named "templgg" followed by NomePc. When the user enters a deposit or withdrawal field, its
' value is filled from the matching Importo field: copied when C_Valuta is 1001, otherwise
' converted through Cambio using the currency in DataCombo3 and the invoice date. Pressing Enter
' normalises the amount and calls Salvataggio; only when Errore stays False does
' Prepara_inserimento follow, and focus then returns to DCBItem. Load reads the header values from
' that table, fills the combos and calls Calcola_balance, which totals every row and writes the
' header values back to all of them.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Data.OleDb
Partial Friend Class M_Partitadoppia_Errori
	Inherits System.Windows.Forms.Form

	Private Sub Eurodepositi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Eurodepositi.Enter
		' Errors are ignored, so a failed conversion leaves the field's text unchanged, and its
		' text is still selected.
		On Error Resume Next
		If C_Valuta = 1001 Then
			' With TriState.False as the leading-digit argument, an amount of 0.5 is shown with no
			' zero before the decimal separator.
			Eurodepositi.Text = FormatNumber(ImportoDepositi.Text, 2, TriState.False)
		Else
			' Conversion needs both an amount and an invoice date. If either is missing, the field
			' keeps its current text.
			If IsNt(ImportoDepositi.Text) = False And IsNt(DataFattura.Text) = False Then
				Eurodepositi.Text = FormatNumber(Cambio(DataCombo3.Text, ImportoDepositi.Text, DataFattura.Text), 2, TriState.False)
				ImportoDepositi.Text = FormatNumber(ImportoDepositi.Text, 2, TriState.False)
			End If
		End If

		With Eurodepositi
			.Select(0, Len(.Text))
		End With

	End Sub

	Private Sub Eurodepositi_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Eurodepositi.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Only Enter (13) triggers the save logic. Every other key passes through unchanged.
		If KeyAscii = 13 Then
			If IsNumeric(Eurodepositi.Text) And IsNt(Eurodepositi.Text) = False Then
				ImportoConVirgola = (Eurodepositi.Text)
				' The value that gets formatted is whatever ImportoConVirgola holds after this
				' call.
				ControllaVirgola(ImportoConVirgola)
				Eurodepositi.Text = FormatNumber(ImportoConVirgola, 2)
				If C_Valuta = 1001 Then
					ImportoDepositi.Text = FormatNumber(ImportoConVirgola, 2)
				End If
			Else
				' Empty or non-numeric input is replaced by zero with two decimals.
				Eurodepositi.Text = FormatNumber(0, 2)
			End If
			On Error Resume Next

			' A row is saved only when either deposit amount is positive, and the withdrawal
			' fields are zeroed first. With both deposit fields at zero, focus moves to the
			' withdrawal field so the amount can be entered there instead.
			If (IsNumeric(Eurodepositi.Text) AndAlso CDbl(Eurodepositi.Text) > 0) Or (IsNumeric(ImportoDepositi.Text) AndAlso CDbl(ImportoDepositi.Text) > 0) Then
				Europrelievi.Text = 0
				ImportoPrelievi.Text = 0
				' Errore is reset here so that a value left over from an earlier save cannot block
				' Prepara_inserimento.
				Errore = False
				Salvataggio()
				If Errore = False Then
					Me.Cursor = System.Windows.Forms.Cursors.Default
					Prepara_inserimento()
				End If
				DCBItem.Enabled = True
				DCBItem.Focus()
			Else
				Europrelievi.Enabled = True
				Europrelievi.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If

	End Sub

	Private Sub Europrelievi_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Europrelievi.DoubleClick
		' Unlike the Enter handler, this conversion runs only when C_Valuta is greater than 1001,
		' not merely different from it.
		If Not IsNothing.IsNt(ImportoPrelievi.Text) And C_Valuta > 1001 And Not IsNothing.IsNt(DataFattura.Text) Then
			Europrelievi.Text = FormatNumber(Cambio(DataCombo3.Text, ImportoPrelievi.Text, DataFattura.Text), 2, TriState.False)
			ImportoPrelievi.Text = FormatNumber(ImportoPrelievi.Text, 2, TriState.False)
		End If
	End Sub

	Private Sub Europrelievi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Europrelievi.Enter
		On Error Resume Next
		If C_Valuta = 1001 Then
			Europrelievi.Text = FormatNumber(ImportoPrelievi.Text, 2, TriState.False)
		Else
			If IsNt(ImportoPrelievi.Text) = False And IsNt(DataFattura.Text) = False Then
				Europrelievi.Text = FormatNumber(Cambio(DataCombo3.Text, ImportoPrelievi.Text, DataFattura.Text), 2, TriState.False)
				ImportoPrelievi.Text = FormatNumber(ImportoPrelievi.Text, 2, TriState.False)
			End If
		End If

		With Europrelievi
			.Select(0, Len(.Text))
		End With

	End Sub

	Private Sub Europrelievi_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Europrelievi.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			If IsNt(Europrelievi.Text) = False And IsNumeric(Europrelievi.Text) Then
				ImportoConVirgola = Europrelievi.Text
				ControllaVirgola(ImportoConVirgola)
				Europrelievi.Text = FormatNumber(ImportoConVirgola, 2)
				If C_Valuta = 1001 Then
					ImportoPrelievi.Text = FormatNumber(ImportoConVirgola, 2)
				End If

			Else
				Europrelievi.Text = FormatNumber(0, 2)
			End If
			' Unlike the deposit handler, this one saves unconditionally, including when the
			' amount has become 0,00.
			Errore = False
			Salvataggio()
			If Errore = False Then
				Me.Cursor = System.Windows.Forms.Cursors.Default
				Prepara_inserimento()
			End If
			DCBItem.Enabled = True
			DCBItem.Focus()
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub M_Partitadoppia_Errori_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
		' Ripeti reloads the contact list once on the next activation, then is cleared so later
		' activations skip the query.
		If Ripeti = True Then
			Ripeti = False
			CaricaCB(DataCombo2, "SELECT  IdContatto, NomeSocietà  as NomeSocietà From contatti ORDER BY NomeSocietà ", "NomeSocietà", "idcontatto")
		End If
	End Sub

	Private Sub M_Partitadoppia_Errori_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
	End Sub

	Private Sub M_Partitadoppia_Errori_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		Dim A As Integer
		C_Valuta = 0
		Ripeti = False 'Msgbox Spesa in valuta----------------sul Form Load inizializza sempre
		With rrcd1
			' Only the first record supplies the header fields. C_Valuta stays 0 when the table is
			' empty.
			.Open("Templgg" & NomePc, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
			If .EOF = False Then
				Data.Text = .Fields("datatransazione").Value
				If IsDBNull(.Fields("dataFattura").Value) = False Then
					DataFattura.Text = .Fields("dataFattura").Value
				End If
				C_Valuta = .Fields("idValuta").Value
				If IsDBNull(.Fields("NumerofatturaAcquisto").Value) = False Then
					NumeroFattura.Text = .Fields("NumerofatturaAcquisto").Value
				End If
				' A stored -1 is turned into 1 (-1 * -1), so the box shows as checked. Any other
				' value is assigned to CheckState directly.
				If .Fields("Correzione").Value = -1 Then
					Check3.CheckState = .Fields("Correzione").Value * -1
				Else
					Check3.CheckState = .Fields("Correzione").Value
				End If
			End If
			.Close()
		End With

		Nrmov.Text = CStr(N_transizione)
		saldoeuro.Text = "0,00"
		Saldo1.Text = "0,00"
		S_budget.Text = "0,00"
		On Error Resume Next
		CaricaCB(DataCombo2, "SELECT  IdContatto, NomeSocietà  as NomeSocietà From contatti ORDER BY NomeSocietà ", "NomeSocietà", "idcontatto")
		' If Data does not hold a valid date, the error is skipped and A stays 0, so the project
		' query runs with year 0.
		A = Year(CDate(Data.Text))

		sql = "SELECT ID,TitoloBreve"
		' Lists projects that started in the transaction year or earlier and whose extension ends
		' in that year or later (or that have no extension date).
		sql = sql & " From progetti " & " WHERE " & "  ((YEAR(IdDateStart) <  " & CStr(A) & " )" & " OR " & "   (YEAR(IdDateStart) =  " & CStr(A) & " ))" & " AND  " & "   ((YEAR(IdDateProroga) >  " & CStr(A) & " )" & " OR " & "  (YEAR(IdDateProroga) =  " & CStr(A) & " ) OR (IdDateProroga IS NULL)) "
		sql = sql & " ORDER BY Titolobreve"

		CaricaCB(DcProgetto, sql, "TitoloBreve", "id")

		CaricaCBValute(DataCombo3)
		' Both combos are set by looking up display text from the ids. C_Contatto is cleared
		' afterwards, once it has been used.
		DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
		DataCombo2.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)

		Dare.Text = "0,00"
		avere.Text = "0,00"
		Ridimensiona()
		On Error Resume Next
		Visualizza_Valuta()
		Calcola_balance()
		C_Contatto = 0
		Data.Focus()
	End Sub

	''' <summary>
	''' Clears the entry fields and the C_Conto and C_Contatto ids, then reloads the contact combo.
	''' The form's own error handling keeps this going past failing controls.
	''' </summary>
	Private Sub Azzera()

		Me.Cursor = System.Windows.Forms.Cursors.Default
		On Error Resume Next
		Nrmov.Text = ""
		DCBItem.Text = ""
		DataCombo2.Text = ""
		DataCombo3.Text = ""
		Ref_Nr.Text = ""
		Eurodepositi.Text = "0,00"
		Europrelievi.Text = "0,00"
		ImportoDepositi.Text = "0,00"
		ImportoPrelievi.Text = "0,00"
		Saldo1.Text = "0,00"
		S_budget.Text = "0,00"
		C_Conto = 0
		C_Contatto = 0
		Descrizione.Text = ""
		DcProgetto.Enabled = True
		DataGrid1.Visible = True


		On Error Resume Next
		Me.Cursor = System.Windows.Forms.Cursors.Default

		On Error Resume Next
		sql = "SELECT  IdContatto, NomeSocietà  as NomeSocietà From contatti"
		sql = sql & vbCrLf & " ORDER BY NomeSocietà "
		CaricaCB(DataCombo2, sql, "NomeSocietà", "idcontatto")
		On Error Resume Next
		Label5.Text = "Deb/Creditore"
		Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub

	Private Sub Calcola_balance()

		Dim rrcd2 As Recordset


		rrcd2 = New ADODB.Recordset
		' Fields 0 to 3 hold, in order, the sums of importoDepositi, importoPrelievi, euroDepositi
		' and euroPrelievi. A null sum, as on an empty table, is shown as 0,00.
		rrcd2.Open("SELECT Sum(importoDepositi) AS SommaDiDepositi, Sum(importoPrelievi) AS SommaDiPrelievi,Sum(euroDepositi) AS SommaDieuroDepositi, Sum(euroPrelievi) AS SommaDieuroPrelievi FROM templgg" & NomePc, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		Euroavere.Text = "0,00"
		Eurodare.Text = "0,00"
		Dim U1, U2, t2, TT As Double
		If IsNt((rrcd2.Fields(0).Value)) = False Then
			Dare.Text = FormatNumber((rrcd2.Fields(0).Value), 2)
		Else
			Dare.Text = "0,00"
		End If
		' Each total is read back from the formatted text, so it is rounded to two decimals before
		' the subtraction.
		U1 = CDbl(Dare.Text) + 0

		If IsNt((rrcd2.Fields(1).Value)) = False Then
			avere.Text = FormatNumber((rrcd2.Fields(1).Value), 2)
		Else
			avere.Text = "0,00"
		End If
		t2 = CDbl(avere.Text) + 0
		' For example, Dare 150,00 and avere 40,00 give Totale 110,00 in saldo. Totale_e is built
		' the same way from the euro columns.
		Totale = U1 - t2
		saldo.Text = FormatNumber(Totale, 2)

		If IsNt((rrcd2.Fields(2).Value)) = False Then
			Eurodare.Text = FormatNumber((rrcd2.Fields(2).Value), 2)
		Else
			Eurodare.Text = "0,00"
		End If
		U2 = CDbl(Eurodare.Text) + 0

		If IsNt((rrcd2.Fields(3).Value)) = False Then
			Euroavere.Text = FormatNumber((rrcd2.Fields(3).Value), 2)
		Else
			Euroavere.Text = "0,00"
		End If
		rrcd2.Close()
		TT = CDbl(Euroavere.Text) + 0

		Totale_e = U2 - TT
		saldoeuro.Text = FormatNumber(Totale_e, 2)

		' These updates have no WHERE clause, so every row of the table gets the same transaction
		' number, site, dates, invoice number and currency.
		sql = "UPDATE templgg" & NomePc & " set numerotransazione = " & N_transizione & _
		" , idsede = " & Sede_Passaggio
		cn.Execute(sql)
		If IsNt(Data.Text) = False Then
			sql = "UPDATE templgg" & NomePc & " set Datatransazione = " & StringaData(Data.Text)
			cn.Execute(sql)
		End If
		' When no invoice date is entered, the transaction date is stored as the invoice date.
		If IsNt(DataFattura.Text) = False Then
			sql = "UPDATE templgg" & NomePc & " set DataFattura = " & StringaData(DataFattura.Text)
			cn.Execute(sql)
		Else
			If IsNt(Data.Text) = False Then
				sql = "UPDATE templgg" & NomePc & " set DataFattura = " & StringaData(Data.Text)
				cn.Execute(sql)
			End If
		End If
		If IsNt(NumeroFattura.Text) = False Then
			' Single quotes are doubled so an invoice number such as O'Neil stays inside the SQL
			' string literal.
			sql = "UPDATE templgg" & NomePc & " set NumeroFatturaAcquisto = '" & Replace(NumeroFattura.Text, "'", "''") & "'"
			cn.Execute(sql)
		End If

		If IsNt(C_Valuta) = False Then
			sql = "UPDATE templgg" & NomePc & " set idvaluta = " & C_Valuta
			cn.Execute(sql)
		End If

	End Sub
End Class
