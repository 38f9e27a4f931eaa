' Starts TeldaRio as a separate process, waits for its start form and kills the process
' afterwards; then opens a test company's menu and checks that its demo date is after today.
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

    <Fact>
    Public Sub TheStartOpensThisPcsLastCompanyAndTheMenuStartingTheDemo()
        Dim menu As Avvio_1 = Azienda.Apri("ProvaAvvio")
        Assert.True(Schermo.Leggi(Function() menu.Visible))
        Dim demo As Date = CDate(Programma.Valore("CoGeTelviRaAzienda", "SELECT DataDemo FROM ControlloLicenza"))
        Assert.True(demo > Today)
    End Sub

End Class
