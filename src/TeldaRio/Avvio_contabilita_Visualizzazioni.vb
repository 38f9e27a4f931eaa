' A menu form for the accounting views: each button opens another form by name through LoadForm
' and then hides this menu, and closing the menu calls Back_Form. Every time the menu is activated
' it sets the shared Id_ variables and F_sede to zero and sets NomeContabilità, so any form opened
' from here starts from those values. Button1 first checks AB_Iva.
Partial Friend Class Avvio_contabilita_Visualizzazioni

    Dim C_Fornitore As Double
    Dim adesso1 As Date
    Dim adesso2 As Date

    Private Sub Command11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Call LoadForm("movimenti_Ripartizione2", True)
        Me.Hide()
    End Sub

    Private Sub Command14_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command14.Click
        ' The busy cursor stays on while LoadForm runs, so the user gets feedback during a slow
        ' load.
        Cursor = Cursors.AppStarting
        Call LoadForm("MovimentiFiltri_Pd", True)

        Me.Hide()
        Cursor = Cursors.Default
    End Sub

    Private Sub Command18_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command18.Click
        Me.Close()
    End Sub

    Private Sub Command20_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Call LoadForm("Find_error_Badge", True)
        Me.Hide()
    End Sub


    Private Sub Command27_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Call LoadForm("VisualizzaBustePaga", True)
        Me.Hide()
    End Sub

    Private Sub Command28_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Call LoadForm("VisualizzaAcquisti", True)
        Me.Hide()
    End Sub

    Private Sub Command29_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Cursor = Cursors.AppStarting
        Call LoadForm("VisualizzaSaldiOneriNR", True)
        Cursor = Cursors.Default
        Me.Hide()
    End Sub

    Private Sub MascheraAttivata(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' If any assignment below fails, it is skipped silently and the rest still run.
        On Error Resume Next
        ' Activated fires again whenever this hidden menu is shown again, so these values are
        ' reset on each return here.
        Id_Scelta = 0
        Id_Progetto = 0
        Id_conto = 0
        Id_SedeAmm = 0
        Id_SedeComp = 0
        Id_Valuta = 0
        Id_Fornitore = 0
        Id_Contatto = 0

        F_sede = 0

        NomeContabilità = "Partitadoppia"


    End Sub


    Private Sub Avvio_contabilita_Visualizzazioni_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Id_Progetto = 0
        ' This is set only once at load, so a later change to Nome_azienda does not appear here.
        Text2.Text = Nome_azienda

    End Sub

    Private Sub Avvio_contabilita_Visualizzazioni_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call Back_Form()
    End Sub

    Private Sub Button1_Click_1(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' When AB_Iva is False the method leaves without opening a form, and the menu stays
        ' visible.
        If AB_Iva = False Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If

        Call LoadForm("Iva_Visualizza", True)
        Me.Hide()
    End Sub
End Class
