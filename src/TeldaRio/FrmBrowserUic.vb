Option Strict Off
Option Explicit On

''' <summary>
''' The exchange rates of the Ufficio Italiano Cambi on line (now published by the Bank of Italy):
''' opens the site in the browser of the system, and from here the rates read there are entered
''' one by one (CambiUic) or imported from the CSV file downloaded (CambiUicImportaCsv).
''' </summary>
Friend Class FrmBrowserUic
    Inherits System.Windows.Forms.Form

    Private Sub FrmBrowserUic_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Indirizzo.Text = "https://tassidicambio.bancaditalia.it"
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        On Error GoTo L0
        Process.Start(Indirizzo.Text)
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub

    Private Sub Apri_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click, Command3.Click
        Me.Cursor = Cursors.AppStarting
        LoadForm(eventSender.Tag, True)
        Me.Hide()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub FrmBrowserUic_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub
End Class
