' Lets the user choose one IvaTrattamento row and stores its IdNum as IdTipo in the
' IvaTraCorrispettivi table. On load, C_traiva starts from F_TraivaCorr when it is zero, and the
' combo is filled with the eligible treatments. A committed selection saves at once, while Enter
' saves and closes the form. Closing always calls Back_Form.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Friend Class TraivaCorrispettivi
	Inherits System.Windows.Forms.Form
	
	Private C_Contatto As Double
	Private C_Conto As Double
	Private C_ContoContatto As Double
	Private C_Gruppo As Double
	Private C_Progetto As Double
    Private C_traiva As Double
	Private C_Sede As Double
	Private C_Stato As Double
	Private C_SedeAmm As Double
	Private C_tipo_contatto As Double
	Private C_Pagamento As Double
	Private C_TipoConto As Double
	
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		Me.Close()
	End Sub
	
	Private Sub TraivaCorrispettivi_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		CaricaDcTraiva()
	End Sub
	
	Private Sub Salvataggio()
		Dim rs As Recordset
		
		' The table is opened whole, so the current first record is edited; a record is added only
		' when the table is empty.
		rs = rrcd1
		rs.Open("IvaTraCorrispettivi", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		
		If rs.EOF Then
			rs.AddNew()
		End If
        ' IdTipo takes C_traiva, the IdNum of the chosen treatment.
        rs.Fields("IdTipo").Value = C_traiva
		rs.Update()
		rs.Close()
		rs = Nothing
	End Sub
	
	
	
	Private Sub CaricaDcTraiva()
        ' A zero C_traiva is first taken from F_TraivaCorr.
        If C_traiva = 0 Then C_traiva = F_TraivaCorr()
		
		sql = "SELECT *"
		sql = sql & vbCrLf & " From IvaTrattamento"
		' The list leaves out IdNum 1 and any treatment whose Sigla starts with IV.
		sql = sql & vbCrLf & " where IdNum > 1 and not sigla like 'IV%'"
		sql = sql & vbCrLf & " ORDER BY Sigla, IdNum, Articolo, Aliquota, Tipo, DetrazioneIva, QuotaDetrazione"
		CaricaCB(DCTraiva, sql, "descrizione", "IdNum")
		
		
        ' The box shows the description of the current C_traiva.
        DCTraiva.Text = CaricaValore("IvaTrattamento", "descrizione", "IdNum", C_traiva)
	End Sub
	
	Private Sub DCTraiva_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCTraiva.SelectionChangeCommitted
		If DCTraiva.SelectedValue Is Nothing Then Exit Sub
        ' SelectedValue is the IdNum, the value member bound by CaricaCB.
        C_traiva = DCTraiva.SelectedValue
		DCTraiva.Text = DCTraiva.GetItemText(DCTraiva.SelectedItem)
		
		
        ' Each committed selection is saved immediately, not only on Enter.
        If IsNothing.IsNt(C_traiva) = False Then
            DCTraiva.Text = CaricaValore("IvaTrattamento", "descrizione", "IdNum", C_traiva)
			Salvataggio()
		End If
	End Sub
	
	Private Sub DCTraiva_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCTraiva.Enter
        ' On entry, a zero C_traiva falls back to IdNum 2.
        If C_traiva = 0 Then C_traiva = 2
		
		
        DCTraiva.Text = CaricaValore("IvaTrattamento", "descrizione", "IdNum", C_traiva)
		With DCTraiva
			DCTraiva.Select(0, Len(DCTraiva.Text))
		End With
	End Sub
	
	Private Sub DCTraiva_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCTraiva.KeyPress
		If Asc(e.KeyChar) = 13 Then
            ' Enter saves and closes only when a treatment is set; otherwise the form stays open.
            If IsNothing.IsNt(C_traiva) = False Then
                DCTraiva.Text = CaricaValore("IvaTrattamento", "descrizione", "IdNum", C_traiva)
				Salvataggio()
				Me.Close()
			End If
		End If
	End Sub
	
	
	Private Sub TraivaCorrispettivi_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		Back_Form()
	End Sub
End Class
