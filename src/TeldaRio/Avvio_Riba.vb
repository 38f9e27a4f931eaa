Option Strict Off
Option Explicit On

''' <summary>
''' Ri.Ba. menu (bank receipts and invoice advances): each button opens the form named in its
''' Tag and hides the menu until that form goes back to it.
''' </summary>
Friend Class Avvio_Riba
    Inherits System.Windows.Forms.Form

    Private Sub Apri_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click, Command2.Click, Command3.Click, Command5.Click, Command6.Click
        ' Issuing and correcting batches post to the ledger.
        If AB_Inserisci = False Then
            MsgBox(S_NonAutorizzato)
            Exit Sub
        End If
        Me.Cursor = Cursors.AppStarting
        LoadForm(eventSender.Tag, True)
        Me.Hide()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        Me.Close()
    End Sub

    Private Sub Avvio_Riba_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        TreatForms.Back_Form()
    End Sub
End Class
