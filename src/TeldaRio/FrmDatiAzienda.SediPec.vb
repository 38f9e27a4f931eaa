' Moves focus between fields by hand: when a Tab character (code 9) reaches a KeyPress handler,
' the key is marked handled so the control does nothing more with it, and focus jumps to the next
' field: Attivita to Sedi, Sedi to Abi, and PEC to Web. Entering Sedi or PEC selects its whole
' text, so the first keystroke replaces the old value instead of adding to it.
Partial Friend Class FrmDatiAzienda
    Inherits System.Windows.Forms.Form

    Private Sub Attivita_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Attivita.KeyPress
        Dim Keyascii As Short = Asc(eventArgs.KeyChar)
        If Keyascii = 9 Then
            eventArgs.Handled = True
            Sedi.Focus()
        End If
    End Sub

    Private Sub Sedi_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Sedi.Enter
        With Sedi
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Sedi_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Sedi.KeyPress
        Dim Keyascii As Short = Asc(eventArgs.KeyChar)
        If Keyascii = 9 Then
            eventArgs.Handled = True
            Abi.Focus()
        End If
    End Sub

    Private Sub PEC_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles PEC.Enter
        With PEC
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub PEC_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles PEC.KeyPress
        Dim Keyascii As Short = Asc(eventArgs.KeyChar)
        If Keyascii = 9 Then
            eventArgs.Handled = True
            Web.Focus()
        End If
    End Sub
End Class
