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

End Class
