Imports Xunit
Imports System.Windows.Forms

''' <summary>
''' The company a test works on: made by BraraNia's own set-up when it is missing, made this PC's
''' last company, and opened by TeldaRio's own start (AvvioN: server settings, the company, the
''' login form About, which opens the menu Avvio_1 when no user is defined).
''' </summary>
Friend Module Azienda

    Public Function Id(ByVal nome As String) As Integer
        Try
            Return CInt(If(Programma.Valore("CoGeTelviRaAzienda", "SELECT id FROM link_programma WHERE NomeAzienda = N'" & nome & "'"), 0))
        Catch ex As Data.SqlClient.SqlException
            Return 0
        End Try
    End Function

    Public Sub Crea(ByVal nome As String)
        If Id(nome) <> 0 Then Return
        Schermo.Completa(Sub()
                             Dim f As New BraraNia.Avvio()
                             f.Show()
                             f.Nome_SqlServer.Focus()
                             f.Nome_SqlServer.Text = "localhost"
                             f.Nome_Az.Focus()
                             f.Nome_Az.Text = nome
                             f.Button1.PerformClick()
                             f.Close()
                         End Sub)
    End Sub

    ''' <summary>Starts TeldaRio on the company and returns its menu.</summary>
    Public Function Apri(ByVal nome As String) As Avvio_1
        Crea(nome)
        Dim pc As String = TeldaRio.ModuliUniversali.Controlla_stringa(UCase(Strings.Left(Environment.MachineName, 15)))
        Programma.Valore("CoGeTelviRaAzienda", "DELETE FROM link_programmaTerminale WHERE Nometerminale = N'" & pc & "' " &
                         "INSERT INTO link_programmaTerminale (Nometerminale, Ultimo) VALUES (N'" & pc & "', " & Id(nome) & ")")
        If Schermo.Leggi(Function() TeldaRio.ApriSql.Nome_Azienda) <> nome OrElse Schermo.Aperta(Of Avvio_1)(0) Is Nothing Then
            Schermo.Completa(Sub()
                                 For Each f As Avvio_1 In Application.OpenForms.OfType(Of Avvio_1)().ToList()
                                     f.Hide()
                                 Next
                                 TeldaRio.My.MyProject.Forms.AvvioN.Show()
                             End Sub)
        End If
        ' Once active: its Activated handler resets the forms' history before the test opens a menu from it.
        Dim menu As Avvio_1 = Schermo.Attiva(Schermo.Aperta(Of Avvio_1)())
        Assert.Equal(nome, Schermo.Leggi(Function() TeldaRio.ApriSql.Nome_Azienda))
        Return menu
    End Function

End Module
