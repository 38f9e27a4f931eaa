Option Strict Off
Option Explicit On

''' <summary>
''' Utilities menu (Avvio_1 "Utilities"): each button opens the form named in its Tag and hides
''' the menu until that form goes back to it.
''' </summary>
Friend Class Avvio_utilities
    Inherits System.Windows.Forms.Form

    Private Sub Apri_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click, Command2.Click, Command4.Click, Command5.Click, Command6.Click, Command9.Click
        ' Rewriting amounts and currencies of the whole ledger needs the insert right.
        If (eventSender Is Command2 Or eventSender Is Command5) And AB_Inserisci = False Then
            MsgBox(S_NonAutorizzato)
            Exit Sub
        End If
        Me.Cursor = Cursors.AppStarting
        LoadForm(eventSender.Tag, True)
        Me.Hide()
        Me.Cursor = Cursors.Default
    End Sub

    ' TraduciTabelle has no TreatForms case: it is put in the history by hand, so that its
    ' Back_Form on closing comes back here.
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        I_load = I_load + 1
        ReDim Preserve L_Form(I_load)
        L_Form(I_load) = "TraduciTabelle"
        TraduciTabelle.Show()
        Me.Hide()
    End Sub

    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        Me.Close()
    End Sub

    Private Sub Avvio_utilities_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        TreatForms.Back_Form()
    End Sub
End Class
