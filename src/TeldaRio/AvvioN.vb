''' <summary>
''' Start form. It names this PC, reads the server settings, opens this PC's last company and
''' shows the login form About; then it hides and stays loaded: Avvio_1 closes it on exit,
''' Avvio_Azienda shows it again after a change of company, which starts the same steps over,
''' and AggiornaImpegnato1 shows its progress on ProgressBar1.
''' </summary>
Friend Class AvvioN
    Inherits System.Windows.Forms.Form

    Private Declare Function GetComputerName Lib "kernel32.dll" Alias "GetComputerNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

    Private Avviato As Boolean

    Private Sub AvvioN_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim compname As String

        lblVersion.Text = ApriDataBases.F_Versione()
        compname = Space(255)
        GetComputerName(compname, 255)
        ' The name ends at the first NUL the call writes into the buffer.
        NomePc = Strings.Left(compname, InStr(compname, Chr(0)) - 1)
        NomePc = Controlla_stringa(NomePc)
        UserName = Controlla_stringa(NomePc)
    End Sub

    Private Sub AvvioN_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Avviato = True
        Avvia()
    End Sub

    ' Shown again by Avvio_Azienda after a change of company: the steps run again once its
    ' FormClosed handler has finished.
    Private Sub AvvioN_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Avviato And Me.Visible Then Me.BeginInvoke(New MethodInvoker(AddressOf Avvia))
    End Sub

    Private Sub Avvia()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ProgressBar1.Value = 0
        Label1.Text = "Start " & NomePc
        Me.Refresh()

        NomeFolderTemp = "C:\coge\FilesETS"
        Stringa = Leggi_Server()
        ProgressBar1.Value = 30

        ' F_DataBase ends the program with a message when the company list can't be read.
        Id_DataBase = F_DataBase()
        ProgressBar1.Value = 60

        Apri_Sede(Id_DataBase)
        ' The forms build their SqlCommands on cs as they are made.
        Apri_Cs()
        ProgressBar1.Value = ProgressBar1.Maximum
        Label1.Text = Nome_Azienda
        Me.Refresh()

        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Hide()
        About.Show()
    End Sub

End Class
