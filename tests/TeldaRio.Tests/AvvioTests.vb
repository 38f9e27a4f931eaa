Imports Xunit

Public Class AvvioTests

    <Fact>
    Public Sub TheStartCommandOpensTheStartForm()
        Dim p As Process = Programma.Avvia("TeldaRio")
        Try
            Assert.True(Programma.Finestra("Avvio", 60))
        Finally
            p.Kill()
        End Try
    End Sub

End Class
