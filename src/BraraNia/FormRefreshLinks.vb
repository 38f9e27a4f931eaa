''' <summary>
''' On load, shows the version text from F_Versione in lblVersion and repaints the form.
''' </summary>
Friend Class FormRefreshLinks
    Inherits System.Windows.Forms.Form

    Private Sub FormRefreshLinks_Load(eventSender As System.Object, eventArgs As System.EventArgs) Handles MyBase.Load

        lblVersion.Text = F_Versione()
        Refresh()
    End Sub
End Class
