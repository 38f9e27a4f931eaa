Imports Xunit

Public Class AvvioTests

    <Fact>
    Public Sub TheStartCommandOpensTheSetUpForm()
        Dim p As Process = Programma.Avvia("BraraNia")
        Try
            Assert.True(Programma.Finestra("Crea DataBase", 60))
        Finally
            p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub AnEmptyServerNameIsRefused()
        Dim f As Avvio = Nothing
        Schermo.Esegui(Sub()
                           f = New Avvio()
                           f.Show()
                       End Sub)
        Schermo.Avvia(Sub()
                          f.Nome_SqlServer.Text = ""
                          Schermo.Tasto(f.Nome_SqlServer, ChrW(13))
                      End Sub)
        Assert.Equal("Inserire il nome del Server", Schermo.Messaggio())
        Schermo.Messaggio()
        Schermo.Esegui(Sub() f.Close())
    End Sub

    ''' <summary>IsNt of a combo box tests the text it shows, as for a text box: blank or zero is empty, a name is not.</summary>
    <Fact>
    Public Sub IsNtTestsTheTextOfAComboBox()
        Dim esito = Function(testo As String) Schermo.Leggi(Function() IsNothing.IsNt(New System.Windows.Forms.ComboBox With {.Text = testo}))
        Assert.True(esito(""))
        Assert.True(esito("0"))
        Assert.False(esito("Roma"))
    End Sub

End Class
