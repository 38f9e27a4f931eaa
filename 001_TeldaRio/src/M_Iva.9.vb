Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Friend Class M_Iva
	Inherits System.Windows.Forms.Form
	
	
	
	''' <summary>
	''' On entering the euro total, it is filled from the foreign total: copied as is when C_Valuta
	''' is 1001, otherwise converted at the invoice date, but only when both the foreign total and
	''' the date are filled.
	''' </summary>
	Private Sub TotFEuro_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TotFEuro.Enter
        ' A failing conversion or format is skipped and leaves the field as it was.
        On Error Resume Next
        If C_Valuta = 1001 Then
            TotFEuro.Text = FormatNumber(TotFValuta.Text, 2)
        Else
            If (IsNothing.IsNt(TotFValuta.Text) = False) And (IsNothing.IsNt(DataFattura.Text) = False) Then
                TotFEuro.Text = CambiUtilizza.Cambio(DataCombo3.Text, TotFValuta.Text, DataFattura.Text)
                TotFValuta.Text = FormatNumber(TotFValuta.Text, 2)
            End If
        End If
		' Select all the text so typing replaces the proposed amount.
		With TotFEuro
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With
		
	End Sub
	
	Private Sub TotFEuro_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TotFEuro.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim App As Double
		' Enter confirms the amount. An empty or non-numeric entry becomes 0.00.
		If KeyAscii = 13 Then
			If (IsNothing.IsNt(TotFEuro.Text) = False) And (IsNumeric(TotFEuro.Text) = True) Then
				ImportoConVirgola = TotFEuro.Text
				Call ControllaVirgola(ImportoConVirgola)
				TotFEuro.Text = FormatNumber(ImportoConVirgola, 2)
				If C_Valuta = 1001 Then
					TotFValuta.Text = FormatNumber(ImportoConVirgola, 2)
				End If
			Else
				TotFEuro.Text = FormatNumber(0, 2)
			End If
			Errore = False
            If C_Valuta = 1001 Then TotFValuta.Text = TotFEuro.Text
            ' The rate is the foreign total divided by the euro total. For example, 1100 / 1000
            ' gives 1.1000. With C_Valuta 1001 the two totals are equal.
            App = CDbl(TotFValuta.Text) / CDbl(TotFEuro.Text)
			TassoCambio.Text = FormatNumber(App, 4)
			' The rate is set before saving, so the header is stored with it.
			Call SalvataggioIntestazione()
			Call Prepara_inserimento()
			Me.Cursor = System.Windows.Forms.Cursors.Default
			DCIvaTrattamento.Focus()
		Else
		End If
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
		
	End Sub
	
	
	Private Sub DCIvaTrattamento_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCIvaTrattamento.Leave
		
		If C_tipo > 10 Then
            Me.RadioButton1.Checked = True
		End If
		
	End Sub
End Class
