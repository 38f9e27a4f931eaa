' Exercises the form Avvio on the shared UI thread that Schermo runs, with FormAvvio creating and
' showing each instance through Schermo.Esegui. Actions that may raise message boxes go through
' Schermo.Completa, which closes each box and returns its text, so an empty list means the code
' showed none. Results are then checked outside the form: the server files in the working folder
' and, through Programma.Valore, the rows in the databases on localhost.
Imports System.IO
Imports Xunit

''' <summary>The two jobs of BraraNia's form Avvio: the server check and "Crea DataBase".</summary>
Public Class SetupTests

    ''' <summary>
    ''' The form is returned only after Esegui has finished on the UI thread, so f is already set
    ''' and shown.
    ''' </summary>
    Private Shared Function FormAvvio() As Avvio
        Dim f As Avvio = Nothing
        Schermo.Esegui(Sub()
                           f = New Avvio()
                           f.Show()
                       End Sub)
        Return f
    End Function

    <Fact>
    Public Sub EnterOnTheServerNameChecksTheServerAndSavesIt()
        ' Removing the file first makes the Contains check below read a file written by this run;
        ' Delete raises nothing when the file is absent.
        File.Delete("C:/coge/FilesETS/IndirizzoServer.txt")
        Dim f As Avvio = FormAvvio()
        Dim messaggi = Schermo.Completa(Sub()
                                            f.Nome_SqlServer.Text = "localhost"
                                            Schermo.Tasto(f.Nome_SqlServer, ChrW(13))
                                        End Sub)
        Schermo.Esegui(Sub() f.Close())
        Assert.Empty(messaggi)
        Assert.Equal("localhost", File.ReadAllText("C:/coge/FilesETS/NomeServer.txt").Trim())
        Assert.Contains("Server=localhost;", File.ReadAllText("C:/coge/FilesETS/IndirizzoServer.txt"))
    End Sub

    <Fact>
    Public Sub CreaDataBaseCreatesTheCompanyAndRegistersIt()
        ' Ticks Mod 1000000 keeps at most six digits, so a run whose Ticks end in 123456 makes
        ' company Prova123456 with database CogeETSProva123456, a name unlikely to be left from an
        ' earlier run.
        Dim nome As String = "Prova" & (DateTime.Now.Ticks Mod 1000000)
        Dim f As Avvio = FormAvvio()
        Dim messaggi = Schermo.Completa(Sub()
                                            f.Nome_SqlServer.Focus()
                                            f.Nome_SqlServer.Text = "localhost"
                                            f.Nome_Az.Focus()
                                            f.Nome_Az.Text = nome
                                            f.Button1.PerformClick()
                                        End Sub)
        Schermo.Esegui(Sub() f.Close())
        Assert.Empty(messaggi)
        Assert.Equal(nome, Programma.Valore("CoGeTelviRaAzienda", "SELECT NomeAzienda FROM link_programma WHERE dbname = 'CogeETS" & nome & "'"))
        ' the licence table holds one row with no key, on which TeldaRio starts its demo
        Assert.Equal(1, Programma.Valore("CoGeTelviRaAzienda", "SELECT COUNT(*) FROM ControlloLicenza WHERE ChiaveAccesso = N''"))
        Assert.True(Programma.Valore("CogeETS" & nome, "SELECT COUNT(*) FROM GruppiCoge") > 0)
        Assert.True(Programma.Valore("CogeETS" & nome, "SELECT COUNT(*) FROM Comuni") > 0)
        Assert.Equal(1, Programma.Valore("CogeETS" & nome, "SELECT COUNT(*) FROM ContatorePd WHERE Id = 1"))
        Assert.NotNull(Programma.Valore("CoGeDatiTemp", "SELECT 1"))
        ' a second company made in the same run gets its own database
        Dim messaggi2 = Schermo.Completa(Sub()
                                             f = New Avvio()
                                             f.Show()
                                             f.Nome_SqlServer.Focus()
                                             f.Nome_SqlServer.Text = "localhost"
                                             f.Nome_Az.Focus()
                                             f.Nome_Az.Text = nome & "b"
                                             f.Button1.PerformClick()
                                             f.Close()
                                         End Sub)
        Assert.Empty(messaggi2)
        Assert.True(Programma.Valore("CogeETS" & nome & "b", "SELECT COUNT(*) FROM GruppiCoge") > 0)
    End Sub

End Class
