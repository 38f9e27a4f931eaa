Imports Xunit
Imports System.IO
Imports System.Windows.Forms
Imports System.Data.SqlClient

''' <summary>
''' The balance-sheet, ledger and print menus (Bilanci e Mastri, Stampe) on a company with three
''' registrations of 2026: bank 1000 / sales 1000; exchange loss 150 / bank 150; consulting 400 /
''' supplier 400.
''' </summary>
Public Class BilanciTests

    Const Db As String = "CogeETSProvaBilanci"

    Private Shared Sub Esegui(ByVal sql As String, ParamArray valori() As Object)
        Using c As New SqlConnection("Server=localhost;database=" & Db & ";Trusted_Connection = yes")
            c.Open()
            Dim k As New SqlCommand(sql, c)
            For i As Integer = 0 To valori.Length - 1
                k.Parameters.AddWithValue("@p" & i, valori(i))
            Next
            k.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The company, its accounts and its journal rows (written once).</summary>
    Private Shared Function Apri() As Avvio_1
        ' The menu left open on this company by the test before is used as it is.
        Dim menu As Avvio_1 = Schermo.Leggi(Function() Application.OpenForms.OfType(Of Avvio_1).FirstOrDefault(Function(x) x.Visible AndAlso TeldaRio.ApriSql.Nome_Azienda = "ProvaBilanci"))
        ' Other test runs on this machine set this PC's last company too: a run that met one is tried again.
        Try
            If menu Is Nothing Then menu = Azienda.Apri("ProvaBilanci")
        Catch ex As Xunit.Sdk.EqualException
            menu = Azienda.Apri("ProvaBilanci")
        End Try
        If CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia")) = 0 Then
            Esegui("INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdSede) VALUES (@p0, @p1, @p2, 1)", 7, "Studio Rossi", 2)
            ' account id, group, macro, ETS code, project
            Dim conti(,) As Object = {{1, 51001, 1, "C.IV", 101}, {2, 129001, 3, "A.1", 103}, {3, 182001, 4, "C.17.bis", 101},
                                      {4, 150001, 4, "B.07", 102}, {5, 103001, 2, "D.", 101}}
            For r As Integer = 0 To 4
                Esegui("INSERT INTO conti (IdConto, IdGruppo, IDMacro, IdGruppi, IdProgetto, ANNO, NomeConto) " &
                       "SELECT @p0, IDGruppo, @p2, @p3, @p4, 2026, Dettagli FROM gruppicoge WHERE IDGruppo = @p1",
                       conti(r, 0), conti(r, 1), conti(r, 2), conti(r, 3), conti(r, 4))
            Next
            ' transaction, date, account, group, macro, project, contact, debit, credit
            Dim righe(,) As Object = {{1, "2026-02-10", 1, 51001, 1, 101, 0, 1000, 0}, {1, "2026-02-10", 2, 129001, 3, 103, 0, 0, 1000},
                                      {2, "2026-03-15", 3, 182001, 4, 101, 0, 150, 0}, {2, "2026-03-15", 1, 51001, 1, 101, 0, 0, 150},
                                      {3, "2026-04-20", 4, 150001, 4, 102, 0, 400, 0}, {3, "2026-04-20", 5, 103001, 2, 101, 7, 0, 400}}
            For r As Integer = 0 To 5
                Esegui("INSERT INTO partitadoppia (NumeroTransazione, IDTransazione, DataTransazione, IDConto, IDGruppo, IDMacro, IdProgetto, IDContatto, " &
                       "Description, IdValuta, IsoValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, TassoCambio, IDSede, IdSedeCompetenza, IDGruppi, IDQuadro, IDAreaBil) " &
                       "SELECT @p0, @p0, @p1, @p2, @p3, @p4, @p5, @p6, N'Prova', 1001, N'EUR', @p7, @p8, @p7, @p8, 1, 1, 1, G.IdGruppi, B.IdQuadro, G.IDAreaBil " &
                       "FROM gruppicoge G LEFT JOIN BilancioRiclETSConn B ON B.Id = G.IDBilETS WHERE G.IDGruppo = @p3",
                       righe(r, 0), CDate(righe(r, 1)), righe(r, 2), righe(r, 3), righe(r, 4), righe(r, 5), righe(r, 6), righe(r, 7), righe(r, 8))
            Next
        End If
        Return menu
    End Function

    Private Shared Function Log() As String
        Dim f As String = Path.Combine(Programma.Radice, "work", "output", "access.log")
        Return If(File.Exists(f), File.ReadAllText(f), "")
    End Function

    Private Shared Function ApriBilanci() As Avvia_Bilanci
        Dim menu As Avvio_1 = Apri()
        Schermo.Completa(Sub() menu.Command10.PerformClick())
        Dim f As Avvia_Bilanci = Schermo.Aperta(Of Avvia_Bilanci)()
        Schermo.Esegui(Sub()
                           f.DataInizio.Text = "01/01/2026"
                           f.DataFine.Text = "31/12/2026"
                       End Sub)
        Return f
    End Function

    <Fact>
    Public Sub TheSideBySideStatementPutsTheYearsChargesAgainstItsIncome()
        Dim f As Avvia_Bilanci = ApriBilanci()
        Dim prima As Integer = Log().Length
        Schermo.Completa(Sub() f.Command11.PerformClick())
        Assert.Contains("OpenReport" & vbTab & "C:\coge\FilesETS\", Log().Substring(prima))
        Assert.Contains("BilancioSezioniContra" & vbTab & "view=acViewPreview", Log().Substring(prima))
        Assert.Equal(150D, CDec(Programma.Valore(Db, "SELECT SUM(SaldoD) FROM BilancioSezioniContra WHERE IdGruppiD = N'D.1'")))
        Assert.Equal(400D, CDec(Programma.Valore(Db, "SELECT SUM(SaldoD) FROM BilancioSezioniContra WHERE IdAreaBil = 1 AND IdGruppiD = N'A.2'")))
        Assert.Equal(-1000D, CDec(Programma.Valore(Db, "SELECT SUM(SaldoA) FROM BilancioSezioniContra WHERE IdAreaBil = 2 AND IdGruppiA = N'B.2'")))
        Schermo.Esegui(Sub() f.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub TheBalanceSheetHoldsTheBankAndSupplierBalancesOfTheYear()
        Dim f As Avvia_Bilanci = ApriBilanci()
        Dim prima As Integer = Log().Length
        Schermo.Completa(Sub() f.Button1.PerformClick())
        Assert.Contains("BilancioGarmevexSP" & vbTab, Log().Substring(prima))
        Assert.Equal(850D, CDec(Programma.Valore(Db, "SELECT SUM(Saldo) FROM StampaBilLocale WHERE IdGruppo = 51001")))
        Assert.Equal(-400D, CDec(Programma.Valore(Db, "SELECT SUM(Saldo) FROM StampaBilLocale WHERE IdGruppo = 103001")))
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM StampaBilLocale WHERE IdQuadro BETWEEN 3 AND 6")))
        Schermo.Esegui(Sub() f.Command4.PerformClick())
    End Sub

    Private Shared Function ApriMastri() As PreparaMastri_Acces
        Dim menu As Avvio_1 = Apri()
        Schermo.Completa(Sub() menu.Command13.PerformClick())
        Dim stampe As Avvio_stampe = Schermo.Aperta(Of Avvio_stampe)()
        Schermo.Completa(Sub()
                             stampe.SSTab1.SelectedTab = stampe._SSTab1_TabPage1
                             stampe.Command14.PerformClick()
                         End Sub)
        Dim f As PreparaMastri_Acces = Schermo.Aperta(Of PreparaMastri_Acces)()
        Schermo.Esegui(Sub()
                           f.DataInizio1.Text = "01/01/2026"
                           f.DataFine.Text = "31/12/2026"
                       End Sub)
        Return f
    End Function

    <Fact>
    Public Sub TheLedgerReportsReadTheYearsMovementsPerAccountAndPerSupplier()
        Dim f As PreparaMastri_Acces = ApriMastri()
        Dim prima As Integer = Log().Length
        Schermo.Completa(Sub() f.Command30.PerformClick())
        Assert.Contains("Conti2018" & vbTab, Log().Substring(prima))
        Assert.Equal(850D, CDec(Programma.Valore(Db, "SELECT SUM(eurodepositi - EuroPrelievi) FROM MastriAcces WHERE idgruppo = 51001")))
        Schermo.Completa(Sub() f.Command27.PerformClick())
        Assert.Contains("Conti2018DebCredFull" & vbTab, Log().Substring(prima))
        Assert.Equal(-400D, CDec(Programma.Valore(Db, "SELECT SUM(EuroDepositi - EuroPrelievi) FROM MastriFornitoriAcces WHERE IDContatto = 7")))
        Schermo.Esegui(Sub() f.Command3.PerformClick())
        Schermo.Esegui(Sub() Schermo.Aperta(Of Avvio_stampe)().Command27.PerformClick())
    End Sub

    Private Shared Function ApriStampe() As Avvio_stampe
        Dim menu As Avvio_1 = Apri()
        Schermo.Completa(Sub() menu.Command13.PerformClick())
        Return Schermo.Aperta(Of Avvio_stampe)()
    End Function

    <Fact>
    Public Sub TheCoversOfARangeOfEntriesArePrintedAndItsLastNumberKept()
        Dim stampe As Avvio_stampe = ApriStampe()
        Schermo.Completa(Sub()
                             stampe.SSTab1.SelectedTab = stampe._SSTab1_TabPage1
                             stampe.ComBudget9.PerformClick()
                         End Sub)
        Dim f As StampaCovers = Schermo.Aperta(Of StampaCovers)()
        Schermo.Esegui(Sub()
                           f.Check3.Checked = False
                           f.Text1.Text = "1"
                           f.Text2.Text = "2"
                       End Sub)
        Schermo.Esegui(Sub() Schermo.Tasto(f.Text2, ChrW(13)))
        Assert.Equal(2, Schermo.Leggi(Function() f.DataGrid1.Rows.Count))
        Dim prima As Integer = Log().Length
        Assert.Equal({TeldaRio.ModuleTraduzioni.S_Salvo()}, Schermo.Completa(Sub() f.Command1.PerformClick(), DialogResult.Yes))
        Assert.Contains("StampaRicevutaTabella" & vbTab, Log().Substring(prima))
        Assert.Equal(1150D, CDec(Programma.Valore(Db, "SELECT SUM(AmountEuro) FROM StampaRegistrazione")))
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT MAX(NumeroTransazione) FROM CoverList")))
        Schermo.Esegui(Sub() f.Command4.PerformClick())
        Schermo.Esegui(Sub() stampe.Command27.PerformClick())
    End Sub

    <Fact>
    Public Sub ThePrintsMenuAsksAccessForTheChartOfAccountsReport()
        Dim stampe As Avvio_stampe = ApriStampe()
        Dim prima As Integer = Log().Length
        Schermo.Completa(Sub()
                             stampe.SSTab1.SelectedTab = stampe._SSTab1_TabPage0
                             stampe.Command42.PerformClick()
                         End Sub)
        Assert.Contains("OpenReport" & vbTab & "C:\coge\FilesETS\", Log().Substring(prima))
        Assert.Contains("GruppiCoge" & vbTab & "view=acViewPreview", Log().Substring(prima))
        Schermo.Esegui(Sub() stampe.Command27.PerformClick())
    End Sub

    <Fact>
    Public Sub TheJournalShowsTheYearsRowsWithTheirRunningNumberAndTotals()
        Dim stampe As Avvio_stampe = ApriStampe()
        Schermo.Completa(Sub()
                             stampe.SSTab1.SelectedTab = stampe._SSTab1_TabPage1
                             stampe.Command11.PerformClick()
                         End Sub)
        Dim f As Lgg_stamparegistri = Schermo.Aperta(Of Lgg_stamparegistri)()
        Schermo.Esegui(Sub()
                           f.DataInizio.Text = "01/01/2026"
                           f.DataFine.Text = "31/12/2026"
                           f.Command2.PerformClick()
                       End Sub)
        Assert.Equal(6, Schermo.Leggi(Function() f.DataGrid1.Rows.Count))
        Assert.Equal(6, Schermo.Leggi(Function() CInt(f.DataGrid1.Rows(5).Cells("Progr.").Value)))
        Assert.Equal(FormatNumber(1550, 2), Schermo.Leggi(Function() f.TotaleDare.Text))
        Assert.Equal(FormatNumber(1550, 2), Schermo.Leggi(Function() f.TotaleAvere.Text))
        Schermo.Esegui(Sub() f.Command4.PerformClick())
        Schermo.Esegui(Sub() stampe.Command27.PerformClick())
    End Sub

End Class
