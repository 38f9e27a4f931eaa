' Drives TeldaRio's statement, ledger and print forms against the ProvaBilanci company and checks
' what each job leaves behind: rows in the company database, report requests in the access log,
' and workbooks or documents saved under the work output folder. Every test goes through Apri,
' which reuses or opens the menu and seeds the contact, five accounts and six journal rows only
' when partitadoppia is empty; the Apri* helpers then move from that menu to the form a test
' needs. Tests that add or change rows for one case undo them in a Finally or right after the
' step, because later tests and the seeding check rely on the three-registration data. A log
' length taken before a step limits each log assertion to the lines that step appended.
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

    ''' <summary>
    ''' Database of the ProvaBilanci company; Esegui and every Programma.Valore check in this class
    ''' read or write it directly, beside the forms.
    ''' </summary>
    Const Db As String = "CogeETSProvaBilanci"

    Private Shared Sub Esegui(ByVal sql As String, ParamArray valori() As Object)
        Using c As New SqlConnection("Server=localhost;database=" & Db & ";Trusted_Connection = yes")
            c.Open()
            Dim k As New SqlCommand(sql, c)
            ' With no values no parameters are added and the batch runs as written; AddWithValue
            ' takes each parameter's SQL type from the value passed, which is why the seeding
            ' passes dates as Date values rather than text.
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
            ' A visible menu already on ProvaBilanci skips the start entirely.
            If menu Is Nothing Then menu = Azienda.Apri("ProvaBilanci")
        Catch ex As Xunit.Sdk.EqualException
            ' Second attempt after the company check inside Azienda.Apri failed; a second failure
            ' is not caught and fails the test.
            menu = Azienda.Apri("ProvaBilanci")
        End Try
        ' The gate only sees an empty journal, so the rows are written once per database; a row a
        ' test adds and does not remove would stay and shift the sums every other test expects.
        If CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia")) = 0 Then
            ' Contact 7, Studio Rossi of Rome, is the supplier of the consulting bill and the
            ' contact every supplier ledger check filters on.
            Esegui("INSERT INTO contatti (IdContatto, NomeSocietà, Città, IdStato, IdTipoAnagrafica, IdSede) VALUES (@p0, @p1, @p2, 1, @p3, 1)", 7, "Studio Rossi", "Roma", 2)
            ' account id, group, macro, ETS code, project
            Dim conti(,) As Object = {{1, 51001, 1, "C.IV", 101}, {2, 129001, 3, "A.1", 103}, {3, 182001, 5, "C.17.bis", 101},
                                      {4, 150001, 5, "B.07", 102}, {5, 103001, 2, "D.", 101}}
            ' Each account takes its name from the Dettagli of its group (@p1) in gruppicoge; a
            ' group missing there makes the SELECT return nothing, and the account is not created.
            For r As Integer = 0 To 4
                Esegui("INSERT INTO conti (IdConto, IdGruppo, IDMacro, IdGruppi, IdProgetto, ANNO, NomeConto) " &
                       "SELECT @p0, IDGruppo, @p2, @p3, @p4, 2026, Dettagli FROM gruppicoge WHERE IDGruppo = @p1",
                       conti(r, 0), conti(r, 1), conti(r, 2), conti(r, 3), conti(r, 4))
            Next
            ' transaction, date, account, group, macro, project, contact, debit, credit
            Dim righe(,) As Object = {{1, "2026-02-10", 1, 51001, 1, 101, 0, 1000, 0}, {1, "2026-02-10", 2, 129001, 3, 103, 0, 0, 1000},
                                      {2, "2026-03-15", 3, 182001, 5, 101, 0, 150, 0}, {2, "2026-03-15", 1, 51001, 1, 101, 0, 0, 150},
                                      {3, "2026-04-20", 4, 150001, 5, 102, 0, 400, 0}, {3, "2026-04-20", 5, 103001, 2, 101, 7, 0, 400}}
            ' The six rows make three balanced registrations: 1000 bank debit against 1000 sales
            ' credit, 150 exchange-loss debit against 150 bank credit, 400 consulting debit
            ' against 400 supplier credit, so debits total 1550 and the bank nets 1000 - 150 =
            ' 850.
            For r As Integer = 0 To 5
                ' @p0 fills both NumeroTransazione and IDTransazione; each amount goes to the
                ' currency and euro columns at rate 1; IDGruppi and IDAreaBil come from the
                ' group's gruppicoge row, and IdQuadro is NULL when the group has no
                ' BilancioRiclETSConn row.
                Esegui("INSERT INTO partitadoppia (NumeroTransazione, IDTransazione, DataTransazione, IDConto, IDGruppo, IDMacro, IdProgetto, IDContatto, " &
                       "Description, IdValuta, IsoValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, TassoCambio, IDSede, IdSedeCompetenza, IDGruppi, IDQuadro, IDAreaBil) " &
                       "SELECT @p0, @p0, @p1, @p2, @p3, @p4, @p5, @p6, N'Prova', 1001, N'EUR', @p7, @p8, @p7, @p8, 1, 1, 1, G.IdGruppi, B.IdQuadro, G.IDAreaBil " &
                       "FROM gruppicoge G LEFT JOIN BilancioRiclETSConn B ON B.Id = G.IDBilETS WHERE G.IDGruppo = @p3",
                       righe(r, 0), CDate(righe(r, 1)), righe(r, 2), righe(r, 3), righe(r, 4), righe(r, 5), righe(r, 6), righe(r, 7), righe(r, 8))
            Next
        End If
        Return Attiva(menu)
    End Function

    ''' <summary>
    ''' Whole text of the access log; a missing file reads as empty, so a length taken before any
    ''' report is 0 and Substring from it covers everything written later.
    ''' </summary>
    Private Shared Function Log() As String
        Dim f As String = Path.Combine(Programma.Radice, "work", "output", "access.log")
        Return If(File.Exists(f), File.ReadAllText(f), "")
    End Function

    ''' <summary>
    ''' Opens the statements form through the menu's Command10 and gives it the 2026 period that all
    ''' its statement tests expect.
    ''' </summary>
    Private Shared Function ApriBilanci() As Avvia_Bilanci
        Dim menu As Avvio_1 = Apri()
        Schermo.Completa(Sub() menu.Command10.PerformClick())
        Dim f As Avvia_Bilanci = Attiva(Schermo.Aperta(Of Avvia_Bilanci)())
        ' The form is shown again as it was left: its first tab of jobs is chosen first.
        Schermo.Esegui(Sub()
                           f.SSTab2.SelectedTab = f._SSTab2_TabPage0
                           ' The period 01/01/2026 to 31/12/2026 covers all three seeded
                           ' registrations, of February, March and April.
                           f.DataInizio.Text = "01/01/2026"
                           f.DataFine.Text = "31/12/2026"
                       End Sub)
        Return f
    End Function

    <Fact>
    Public Sub TheSideBySideStatementPutsTheYearsChargesAgainstItsIncome()
        Dim f As Avvia_Bilanci = ApriBilanci()
        ' Log length before the click; each Substring(prima) looks only at what this statement's
        ' job appended.
        Dim prima As Integer = Log().Length
        Schermo.Completa(Sub() f.Command11.PerformClick())
        Assert.Contains("OpenReport" & vbTab & "C:\coge\FilesETS\", Log().Substring(prima))
        Assert.Contains("BilancioSezioniContra" & vbTab & "view=acViewPreview", Log().Substring(prima))
        ' Income on the first side (D), charges on the second (A), as the mission report reads them.
        Assert.Equal(150D, CDec(Programma.Valore(Db, "SELECT SUM(SaldoA) FROM BilancioSezioniContra WHERE IdGruppiA = N'D.1'")))
        Assert.Equal(400D, CDec(Programma.Valore(Db, "SELECT SUM(SaldoA) FROM BilancioSezioniContra WHERE IdAreaBil = 1 AND IdGruppiA = N'A.2'")))
        Assert.Equal(-1000D, CDec(Programma.Valore(Db, "SELECT SUM(SaldoD) FROM BilancioSezioniContra WHERE IdAreaBil = 2 AND IdGruppiD = N'B.2'")))
        ' Command4 is pressed at the end of each statement test, before the next test opens the
        ' form again.
        Schermo.Esegui(Sub() f.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub TheBalanceSheetHoldsTheBankAndSupplierBalancesOfTheYear()
        Dim f As Avvia_Bilanci = ApriBilanci()
        Dim prima As Integer = Log().Length
        ' Button1 fills StampaBilLocale and asks Access for BilancioGarmevexSP.
        Schermo.Completa(Sub() f.Button1.PerformClick())
        Assert.Contains("BilancioGarmevexSP" & vbTab, Log().Substring(prima))
        ' Bank 1000 - 150 = 850; the supplier credited 400 gives -400; no row of the table carries
        ' an IdQuadro from 3 to 6.
        Assert.Equal(850D, CDec(Programma.Valore(Db, "SELECT SUM(Saldo) FROM StampaBilLocale WHERE IdGruppo = 51001")))
        Assert.Equal(-400D, CDec(Programma.Valore(Db, "SELECT SUM(Saldo) FROM StampaBilLocale WHERE IdGruppo = 103001")))
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM StampaBilLocale WHERE IdQuadro BETWEEN 3 AND 6")))
        Schermo.Esegui(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>
    ''' Reaches the ledger form through the prints menu: Command13 opens Avvio_stampe, Command14 on
    ''' its second tab opens PreparaMastri_Acces, whose first tab then gets the 2026 period.
    ''' </summary>
    Private Shared Function ApriMastri() As PreparaMastri_Acces
        Dim menu As Avvio_1 = Apri()
        Schermo.Completa(Sub() menu.Command13.PerformClick())
        Dim stampe As Avvio_stampe = Attiva(Schermo.Aperta(Of Avvio_stampe)())
        Schermo.Completa(Sub()
                             stampe.SSTab1.SelectedTab = stampe._SSTab1_TabPage1
                             stampe.Command14.PerformClick()
                         End Sub)
        Dim f As PreparaMastri_Acces = Attiva(Schermo.Aperta(Of PreparaMastri_Acces)())
        Schermo.Esegui(Sub()
                           f.SSTab1.SelectedTab = f._SSTab1_TabPage0
                           f.DataInizio1.Text = "01/01/2026"
                           f.DataFine.Text = "31/12/2026"
                       End Sub)
        Return f
    End Function

    <Fact>
    Public Sub TheLedgerReportsReadTheYearsMovementsPerAccountAndPerSupplier()
        Dim f As PreparaMastri_Acces = ApriMastri()
        Dim prima As Integer = Log().Length
        ' Command30 fills MastriAcces and asks for Conti2018; the bank's rows there net to 850.
        Schermo.Completa(Sub() f.Command30.PerformClick())
        Assert.Contains("Conti2018" & vbTab, Log().Substring(prima))
        Assert.Equal(850D, CDec(Programma.Valore(Db, "SELECT SUM(eurodepositi - EuroPrelievi) FROM MastriAcces WHERE idgruppo = 51001")))
        ' Command27 fills MastriFornitoriAcces; Studio Rossi's only row is the 400 credit, so
        ' contact 7 sums to -400.
        Schermo.Completa(Sub() f.Command27.PerformClick())
        Assert.Contains("Conti2018DebCredFull" & vbTab, Log().Substring(prima))
        Assert.Equal(-400D, CDec(Programma.Valore(Db, "SELECT SUM(EuroDepositi - EuroPrelievi) FROM MastriFornitoriAcces WHERE IDContatto = 7")))
        ' A contact range (Contatto da/a Studio Rossi) keeps the rows of the contacts in it; Annulla filtri clears it.
        Schermo.Completa(Sub()
                             ' OnEnter is raised by name before the choice, as when a user enters
                             ' the list; the range starting at Studio Rossi still keeps its -400.
                             Evento(f.DataCombo5, "OnEnter")
                             Scegli(f.DataCombo5, "Studio Rossi")
                             f.Command27.PerformClick()
                         End Sub)
        ' COALESCE gives 0 on an empty table, so a filter that dropped every row fails on the
        ' value instead of on converting NULL.
        Assert.Equal(-400D, CDec(Programma.Valore(Db, "SELECT COALESCE(SUM(EuroDepositi - EuroPrelievi), 0) FROM MastriFornitoriAcces")))
        ' Ranges typed into the lists, each ended by Enter: the accounts 03.02.0001 to 07.01.0001 (bank
        ' and sales; the supplier's line is in the contacts' ledger), then the contact Studio Rossi,
        ' then the contacts from "A" to Studio Rossi.
        Schermo.Completa(Sub()
                             ' The accounts 03.02.0001 to 07.01.0001 hold the bank (850) and the
                             ' sales (-1000), so the ledger sums to 850 - 1000 = -150.
                             Scrivi(f.DataCombo1, "03.02.0001")
                             Scrivi(f.DataCombo2, "07.01.0001")
                             f.Command30.PerformClick()
                         End Sub)
        Assert.Equal(-150D, CDec(Programma.Valore(Db, "SELECT SUM(eurodepositi - EuroPrelievi) FROM MastriAcces")))
        ' Two contact ranges: Studio Rossi alone, with the upper list not typed into, and A to
        ' Studio Rossi; both must keep the -400.
        Dim contatti(,) As String = {{"Studio Rossi", ""}, {"A", "Studio Rossi"}}
        For i As Integer = 0 To 1
            ' k copies the loop index so the lambda handed to Schermo.Completa reads this pass's
            ' row.
            Dim k As Integer = i
            Schermo.Completa(Sub()
                                 Evento(f.DataCombo5, "OnEnter")
                                 Scrivi(f.DataCombo5, contatti(k, 0))
                                 If contatti(k, 1) <> "" Then Scrivi(f.DataCombo6, contatti(k, 1))
                                 f.Command27.PerformClick()
                             End Sub)
            Assert.Equal(-400D, CDec(Programma.Valore(Db, "SELECT COALESCE(SUM(EuroDepositi - EuroPrelievi), 0) FROM MastriFornitoriAcces")))
        Next
        ' The three buttons are pressed in turn, innermost form first, ending on the prints menu's
        ' Command27.
        Schermo.Esegui(Sub() f.Command4.PerformClick())
        Schermo.Esegui(Sub() f.Command3.PerformClick())
        Schermo.Esegui(Sub() Schermo.Aperta(Of Avvio_stampe)().Command27.PerformClick())
    End Sub

    <Fact>
    Public Sub TheLedgersFromMayCarryTheMonthsBeforeForward()
        ' Only the seeded company is needed; the carried-forward ledgers are built by calling the
        ' program's routines directly.
        Apri()
        ' From 1 May the April bill of Studio Rossi is one row carried forward from the opening of the year.
        Schermo.Esegui(Sub() TeldaRio.StampeBilanci1.CaricaFornitoriParziale(New Date(2026, 1, 1), New Date(2026, 5, 1), New Date(2026, 12, 31), 0, "", ""))
        ' The call gets year start 1 January, ledger start 1 May and end 31 December; the April
        ' bill's 400 credit ends up in one carried-forward row for contact 7, hence -400.
        Assert.Equal(-400D, CDec(Programma.Valore(Db, "SELECT SUM(EuroDepositi - EuroPrelievi) FROM MastriFornitoriAcces WHERE IDContatto = 7 AND Description = N'Riporto dal periodo precedente'")))
        ' The accounts' ledger from 1 May: the bank's 1000 in and 150 out carried forward as one row.
        Dim riporti As New List(Of Decimal)
        ' No message may be shown while the ledger is built.
        Assert.Empty(Schermo.Completa(Sub()
                                          Dim inizio As Date = New Date(2026, 1, 1), dal As Date = New Date(2026, 5, 1), al As Date = New Date(2026, 12, 31)
                                          TeldaRio.MastriXLS.Elabora_Mastri(inizio, dal, al, False)
                                          ' With ErrOpen set the loop is skipped, riporti stays
                                          ' empty and the Contains check below fails instead of
                                          ' rrcd1 being read.
                                          If TeldaRio.VariabiliComuni.ErrOpen Then Return
                                          With TeldaRio.ModuliUniversali.rrcd1
                                              Do Until .EOF
                                                  ' Each carried-forward row adds its debit minus
                                                  ' credit; the bank's is 1000 - 150 = 850.
                                                  If CStr(.Fields("Description").Value) = "Riporto dal periodo precedente" Then riporti.Add(CDec(.Fields("EuroDepositi").Value) - CDec(.Fields("EuroPrelievi").Value))
                                                  .MoveNext()
                                              Loop
                                              .Close()
                                          End With
                                      End Sub))
        ' Only the bank's 850 has to be among the carried-forward amounts collected.
        Assert.Contains(850D, riporti)
    End Sub

    <Fact>
    Public Sub TheOpeningsViewHoldsTheSuppliersOpeningOfTheYear()
        Apri()
        ' An opening entry of 1 January: the supplier's 300 against the opening balance group.
        Const Apertura As String = "DELETE FROM partitadoppia WHERE NumeroTransazione = 9"
        Try
            ' The supplier line (account 5, group 103001, contact 7) is credited 300; a line with
            ' account 0 is debited 300 on the group that TabellaContiUtili row 1 names, passed as
            ' @p0.
            Esegui(Apertura & " INSERT INTO partitadoppia (NumeroTransazione, IDTransazione, DataTransazione, IDConto, IDGruppo, IDMacro, IdProgetto, IDContatto, IdValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, IDSede, IdSedeCompetenza) " &
                   "VALUES (9, 9, '2026-01-01', 5, 103001, 2, 101, 7, 1001, 0, 300, 0, 300, 1, 1), (9, 9, '2026-01-01', 0, @p0, 0, 101, 0, 1001, 300, 0, 300, 0, 1, 1)",
                   Programma.Valore(Db, "SELECT IdGruppo FROM TabellaContiUtili WHERE Id = 1"))
            ' EstraiAperture takes the end date first, then the start.
            Schermo.Esegui(Sub() TeldaRio.StampeBilanci1.EstraiAperture(New Date(2026, 12, 31), New Date(2026, 1, 1)))
            ' 300 credited and nothing debited gives the supplier -300.
            Assert.Equal(-300D, CDec(Programma.Valore(Db, "SELECT SUM(euro) FROM EstraiAperture WHERE idgruppo = 103001")))
        Finally
            ' Removed whether or not the check passed, so partitadoppia is back to the six seeded
            ' rows.
            Esegui(Apertura)
        End Try
    End Sub

    <Fact>
    Public Sub TheSitesCashBalancesHaveAColumnForEachBankAccount()
        Apri()
        ' The bank account filed under a sub-level of the liquidity group (C.IV.1) is the first balance column of site 1.
        Try
            ' Filing the bank account under C.IV.1 checks that a sub-level of C.IV still counts;
            ' the Finally restores C.IV, which the classification test expects to find as C.IV
            ' Banca c/c.
            Esegui("UPDATE conti SET IdGruppi = N'C.IV.1' WHERE IdConto = 1")
            ' DialogResult.OK and 120 are passed on to Schermo.Completa together with the call.
            Schermo.Completa(Sub() TeldaRio.FunzioniXlsBudget.View_StdFin(1, New Date(2026, 1, 1), New Date(2026, 12, 31), False), DialogResult.OK, 120)
        Finally
            Esegui("UPDATE conti SET IdGruppi = N'C.IV' WHERE IdConto = 1")
        End Try
        ' The table name joins Journal, this PC's name and CP; the expected Col1 of 1 is the
        ' bank's account id.
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT Col1 FROM Journal" & TeldaRio.ApriSql.NomePc & "CP")))
    End Sub

    <Fact>
    Public Sub TheProjectJournalHasAColumnPairForEachAccountOutsideTheProject()
        Apri()
        ' The consulting bill booked wholly on project 102: the supplier's account, of project 101, is a column of its journal.
        Dim celle As Object() = Nothing
        Try
            ' Only the supplier's line (account 5) of transaction 3 moves to project 102, where
            ' the consulting line already is; the Finally puts it back on 101.
            Esegui("UPDATE partitadoppia SET IdProgetto = 102 WHERE NumeroTransazione = 3 AND IDConto = 5")
            Assert.Empty(Schermo.Completa(Sub()
                                              ' Exp_StdJournal writes through the GestisciExcel
                                              ' globals, so a new Excel instance, a workbook and
                                              ' its first sheet are put there first.
                                              TeldaRio.GestisciExcel.MyXl = New Microsoft.Office.Interop.Excel.Application()
                                              TeldaRio.GestisciExcel.xlBook = TeldaRio.GestisciExcel.MyXl.Workbooks.Add()
                                              TeldaRio.GestisciExcel.xlSheet = TeldaRio.GestisciExcel.xlBook.Worksheets(1)
                                              TeldaRio.FunzioniXlsBudget.Exp_StdJournal(102, "EUR", New Date(2026, 1, 1), New Date(2026, 12, 31), New Date(2026, 1, 1), New Date(2026, 12, 31))
                                              ' Row 3, columns 10 and 11 hold the pair's headings
                                              ' and row 7, column 11 the amount; they are read
                                              ' before Quit ends the instance.
                                              celle = {TeldaRio.GestisciExcel.MyXl.Cells(3, 10).Value, TeldaRio.GestisciExcel.MyXl.Cells(3, 11).Value, TeldaRio.GestisciExcel.MyXl.Cells(7, 11).Value}
                                              TeldaRio.GestisciExcel.MyXl.Quit()
                                          End Sub))
        Finally
            Esegui("UPDATE partitadoppia SET IdProgetto = 101 WHERE NumeroTransazione = 3 AND IDConto = 5")
        End Try
        ' Its Debit and Credit over the consulting line, which holds the 400 credited to the supplier.
        Assert.Equal({"Debit", "Credit"}, celle.Take(2).Select(Function(x) CStr(x)).ToArray())
        ' The 400 is the consulting line credited to the supplier's column.
        Assert.Equal(400D, CDec(celle(2)))
    End Sub

    ''' <summary>
    ''' Opens the prints menu through the main menu's Command13 and returns it through Attiva.
    ''' </summary>
    Private Shared Function ApriStampe() As Avvio_stampe
        Dim menu As Avvio_1 = Apri()
        Schermo.Completa(Sub() menu.Command13.PerformClick())
        Return Attiva(Schermo.Aperta(Of Avvio_stampe)())
    End Function

    <Fact>
    Public Sub TheCoversOfARangeOfEntriesArePrintedAndItsLastNumberKept()
        Dim stampe As Avvio_stampe = ApriStampe()
        Schermo.Completa(Sub()
                             stampe.SSTab1.SelectedTab = stampe._SSTab1_TabPage1
                             ' ComBudget9 on the second tab opens StampaCovers.
                             stampe.ComBudget9.PerformClick()
                         End Sub)
        Dim f As StampaCovers = Schermo.Aperta(Of StampaCovers)()
        Schermo.Esegui(Sub()
                           ' With Check3 off every entry in the range is listed, not only those
                           ' with charges.
                           f.Check3.Checked = False
                           f.Text1.Text = "1"
                           f.Text2.Text = "2"
                       End Sub)
        ' Character 13 is Enter, typed into the upper number to reload the grid for entries 1 to
        ' 2.
        Schermo.Esegui(Sub() Schermo.Tasto(f.Text2, ChrW(13)))
        Assert.Equal(2, Schermo.Leggi(Function() f.DataGrid1.Rows.Count))
        Dim prima As Integer = Log().Length
        ' With the question answered Yes the only message left is S_Salvo; the printed amounts are
        ' then 1000 + 150 = 1150, and CoverList keeps 2 as its last number.
        Assert.Equal({TeldaRio.ModuleTraduzioni.S_Salvo()}, Schermo.Completa(Sub() f.Command1.PerformClick(), DialogResult.Yes))
        Assert.Contains("StampaRicevutaTabella" & vbTab, Log().Substring(prima))
        Assert.Equal(1150D, CDec(Programma.Valore(Db, "SELECT SUM(AmountEuro) FROM StampaRegistrazione")))
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT MAX(NumeroTransazione) FROM CoverList")))
        ' "Solo gli oneri": of entries 1-2 only the exchange-rate charge (entry 2) has a cost line.
        Schermo.Esegui(Sub() f.Check3.Checked = True)
        ' With Check3 on only entry 2 is listed.
        Schermo.Esegui(Sub() Schermo.Tasto(f.Text2, ChrW(13)))
        ' New rows are skipped, so only real entries are compared.
        Assert.Equal({2}, Schermo.Leggi(Function() f.DataGrid1.Rows.Cast(Of DataGridViewRow)().Where(Function(x) Not x.IsNewRow).Select(Function(x) CInt(x.Cells("NumeroTransazione").Value)).ToArray()))
        ' With no number and no date nothing is printed.
        prima = Log().Length
        ' Both numbers are cleared and the question answered No: no message is returned and no
        ' StampaRicevutaTabella request reaches the log.
        Assert.Empty(Schermo.Completa(Sub()
                                          f.Text1.Text = ""
                                          f.Text2.Text = ""
                                          f.Command1.PerformClick()
                                      End Sub, DialogResult.No))
        Assert.DoesNotContain("StampaRicevutaTabella", Log().Substring(prima))
        Schermo.Esegui(Sub() f.Command4.PerformClick())
        Schermo.Esegui(Sub() stampe.Command27.PerformClick())
    End Sub

    <Fact>
    Public Sub ThePrintsMenuAsksAccessForEachListReport()
        Dim stampe As Avvio_stampe = ApriStampe()
        ' Each pair is a first-tab button and the Access report it must request from Ets.accdb.
        Dim casi(,) As Object = {{stampe.Command1, "stati"}, {stampe.Command12, "CondizioniPagamento"}, {stampe.Command2, "comuni"}, {stampe.Command20, "Contatti"},
                                 {stampe.Command16, "ContattiCompatto"}, {stampe.Command42, "GruppiCoge"}, {stampe.Command43, "EstraiClassificazionePdC"}}
        For i As Integer = 0 To casi.GetLength(0) - 1
            ' prima is taken per pass, so each assertion sees only the lines its own button
            ' appended.
            Dim prima As Integer = Log().Length
            Dim k As Integer = i
            Assert.Empty(Schermo.Completa(Sub()
                                              ' The first tab is selected again on every pass, in
                                              ' the same step as the click.
                                              stampe.SSTab1.SelectedTab = stampe._SSTab1_TabPage0
                                              casi(k, 0).PerformClick()
                                          End Sub))
            ' The whole request must match: OpenReport, database path, report name and preview
            ' view, separated by tabs.
            Assert.Contains("OpenReport" & vbTab & "C:\coge\FilesETS\Ets.accdb" & vbTab & casi(i, 1) & vbTab & "view=acViewPreview", Log().Substring(prima))
        Next
        Schermo.Esegui(Sub() stampe.Command27.PerformClick())
    End Sub

    <Fact>
    Public Sub TheJournalIsNumberedPrintedToExcelAndItsDefinitivePrintKept()
        ' The totals carried from earlier prints have cents.
        Programma.Valore(Db, "UPDATE contatorepd SET UltimoProgrLgg = 0, TotaleDare = 10152.05, TotaleAvere = 10152.05, ultimadatalgg = NULL")
        ' The counters were reset before the form opens: progressive 0, carried totals 10152.05 on
        ' each side, no last printed date, so the definitive print has to move them by this year's
        ' 1550.
        Dim stampe As Avvio_stampe = ApriStampe()
        Schermo.Completa(Sub()
                             stampe.SSTab1.SelectedTab = stampe._SSTab1_TabPage1
                             ' Command11 on the second tab opens Lgg_stamparegistri.
                             stampe.Command11.PerformClick()
                         End Sub)
        Dim f As Lgg_stamparegistri = Schermo.Aperta(Of Lgg_stamparegistri)()
        Schermo.Esegui(Sub()
                           f.DataInizio.Text = "01/01/2026"
                           f.DataFine.Text = "31/12/2026"
                           f.Command2.PerformClick()
                       End Sub)
        ' Six lines, one per seeded journal row, numbered 1 to 6 in Progr.; each total is 1000 +
        ' 150 + 400 = 1550.
        Assert.Equal(6, Schermo.Leggi(Function() f.DataGrid1.Rows.Count))
        Assert.Equal(6, Schermo.Leggi(Function() CInt(f.DataGrid1.Rows(5).Cells("Progr.").Value)))
        Assert.Equal(FormatNumber(1550, 2), Schermo.Leggi(Function() f.TotaleDare.Text))
        Assert.Equal(FormatNumber(1550, 2), Schermo.Leggi(Function() f.TotaleAvere.Text))
        ' A line posted to a group, as the entry form posts a bank line (no account), is named by its group.
        Dim conto As String
        Try
            ' With IDConto 0 on the bank's 150 credit only its group can name the line; the
            ' Finally restores account 1.
            Esegui("UPDATE partitadoppia SET IDConto = 0 WHERE NumeroTransazione = 2 AND IDGruppo = 51001")
            Schermo.Esegui(Sub() f.Command2.PerformClick())
            ' Single picks the one row of registration 2 with 150 in Avere, the bank line, and
            ' takes its Conto text.
            conto = Schermo.Leggi(Function() CStr(f.DataGrid1.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CInt(r.Cells("Nr Reg.").Value) = 2 AndAlso CDec(r.Cells("Avere").Value) = 150D).Cells("Conto").Value))
        Finally
            Esegui("UPDATE partitadoppia SET IDConto = 1 WHERE NumeroTransazione = 2 AND IDGruppo = 51001")
        End Try
        Assert.Equal("03.02.0001 Banca c/c", conto)
        ' The definitive print: the workbook, then the counters moved on after a Yes.
        Dim messaggi As New List(Of String)
        ' Check1 asks for the definitive print; the question is answered Yes and the messages come
        ' back in messaggi, S_Sicuro then S_Done.
        Dim valori As List(Of Object) = Celle(SalvaCome(Sub()
                                                            f.Check1.Checked = True
                                                            f.Command1.PerformClick()
                                                        End Sub, "LibroGiornale", ".xlsx", DialogResult.Yes, messaggi))
        Assert.Equal({TeldaRio.ModuleTraduzioni.S_Sicuro(), TeldaRio.ModuleTraduzioni.S_Done()}, messaggi)
        Assert.Contains("Studio Rossi", valori)
        Assert.Contains(valori, Function(x) x IsNot Nothing AndAlso IsNumeric(x) AndAlso CDec(x) = 400D)
        ' After the print the progressive is 6 and TotaleDare 10152.05 + 1550 = 11702.05.
        Assert.Equal(6, CInt(Programma.Valore(Db, "SELECT UltimoProgrLgg FROM contatorepd")))
        Assert.Equal(11702.05D, CDec(Programma.Valore(Db, "SELECT TotaleDare FROM contatorepd")))
        ' The next period carries them on, cents and all.
        Schermo.Esegui(Sub()
                           ' Loading 2027 shows the carried total 11702.05 in ProgAvere.
                           f.DataInizio.Text = "01/01/2027"
                           f.DataFine.Text = "31/12/2027"
                           f.Command2.PerformClick()
                       End Sub)
        Assert.Equal(FormatNumber(11702.05, 2), Schermo.Leggi(Function() f.ProgAvere.Text))
        ' A period already printed, or one that ends before it starts, is refused.
        For Each inizio As String In {"01/01/2026", "01/01/2028"}
            ' 01/01/2026 lies in the year already printed and 01/01/2028 comes after the
            ' 31/12/2027 end; each returns only S_WrongDate. d copies the loop value for the
            ' lambda.
            Dim d As String = inizio
            Assert.Equal({TeldaRio.ModuleTraduzioni.S_WrongDate()}, Schermo.Completa(Sub()
                                                                                      f.Check1.Checked = True
                                                                                      f.DataInizio.Text = d
                                                                                      f.Command1.PerformClick()
                                                                                  End Sub))
        Next
        Schermo.Esegui(Sub() f.Command4.PerformClick())
        Schermo.Esegui(Sub() stampe.Command27.PerformClick())
    End Sub

    <Fact>
    Public Sub AStatementWithoutItsDatesIsRefused()
        Dim f As Avvia_Bilanci = ApriBilanci()
        Dim prima As Integer = Log().Length
        ' The date is cleared in the same step as the click: the form's own Enter handler fills blank dates.
        For Each b As Button In {f.Command11, f.Button1}
            ' Each of the two buttons with an empty end date returns S_NonCompleto and nothing
            ' else.
            Assert.Equal({TeldaRio.ModuleTraduzioni.S_NonCompleto()}, Schermo.Completa(Sub()
                                                                                         f.DataFine.Text = ""
                                                                                         b.PerformClick()
                                                                                     End Sub))
        Next
        ' A date that is not one is refused without a message.
        Assert.Empty(Schermo.Completa(Sub()
                                          ' Month 13 makes the date invalid; the step returns no
                                          ' message.
                                          f.DataFine.Text = "31/13/2026"
                                          f.Command11.PerformClick()
                                      End Sub))
        ' prima was taken before all three attempts, so none of them may have requested a Bilancio
        ' report from Ets.accdb.
        Assert.DoesNotContain("OpenReport" & vbTab & "C:\coge\FilesETS\Ets.accdb" & vbTab & "Bilancio", Log().Substring(prima))
        Schermo.Esegui(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>The values of the first cells of every sheet of a saved workbook.</summary>
    Private Shared Function Celle(ByVal file As String) As List(Of Object)
        ' Each sheet adds 40 rows of 20 columns, row by row, 800 values per sheet: cell (r, c) of
        ' the first sheet sits at index (r - 1) * 20 + c - 1, so +20 is the cell below and +12 is
        ' twelve columns to the right.
        Dim valori As New List(Of Object)
        Dim wb = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(file)
        For Each ws As Microsoft.Office.Interop.Excel.Worksheet In wb.Worksheets
            For r As Integer = 1 To 40
                For c As Integer = 1 To 20
                    valori.Add(ws.Cells(r, c).Value)
                Next
            Next
        Next
        ' Closed with False, so nothing is written back to the file.
        wb.Close(False)
        Return valori
    End Function

    <Fact>
    Public Sub TheLedgerWorkbookHoldsTheYearsMovements()
        Dim f As PreparaMastri_Acces = ApriMastri()
        ' From 1 January, movements only; from 1 April, the months before as one opening row per account, the same totals.
        For Each inizio As String In {"01/01/2026", "01/04/2026"}
            ' Both start dates must give the same figures; Schermo.Salva gets the proposed name
            ' Mastri_31122026 and its result is the path Celle reads.
            Dim valori As List(Of Object) = Celle(Schermo.Salva(Sub()
                                                                     f.SSTab1.SelectedTab = f._SSTab1_TabPage1
                                                                     f.DataInizio1.Text = inizio
                                                                     f.Command24.PerformClick()
                                                                 End Sub, "Mastri_31122026"))
            ' Each registration amount must appear somewhere in the workbook.
            For Each v As Decimal In {1000D, 150D, 400D}
                Assert.Contains(valori, Function(x) x IsNot Nothing AndAlso IsNumeric(x) AndAlso CDec(x) = v)
            Next
            ' Totals by category, item and account (the list's first row summed too), and one grand total under them all:
            ' debits 1.550, the bank's balance 850, the two costs 550.
            Dim g As Integer = valori.IndexOf("Grand Total")
            ' IndexOf equal to LastIndexOf means Grand Total appears at most once.
            Assert.Equal(g, valori.LastIndexOf("Grand Total"))
            ' Offsets follow Celle's 20-column rows: +12 is twelve columns right on the label's
            ' row, +16 sixteen. 1550 = 1000 + 150 + 400; the 08 total is 150 + 400 = 550.
            Assert.Equal(1550D, CDec(valori(g + 12)))
            Assert.Equal(850D, CDec(valori(valori.IndexOf("03 Total") + 16)))
            Assert.Equal(550D, CDec(valori(valori.IndexOf("08 Total") + 12)))
            ' g - g Mod 20 is the start of the Grand Total row and +20 the row below; every cell
            ' from there to index 799, the end of the first sheet, must be empty. With g = 205:
            ' from 220, 580 cells.
            Assert.All(valori.Skip(g - g Mod 20 + 20).Take(800 - (g - g Mod 20 + 20)), Sub(x) Assert.Null(x))
        Next
        Schermo.Esegui(Sub() f.Command3.PerformClick())
        Schermo.Esegui(Sub() Schermo.Aperta(Of Avvio_stampe)().Command27.PerformClick())
    End Sub

    ''' <summary>
    ''' As Schermo.Salva, for any extension (SalvaDoc proposes .Docx): the message boxes shown on the way are answered and
    ''' returned in messaggi, or fail the test when no list is given.
    ''' </summary>
    Private Shared Function SalvaCome(ByVal azione As Action, ByVal nome As String, Optional ByVal estensione As String = ".xlsx",
                                      Optional ByVal risposta As DialogResult = DialogResult.OK, Optional ByVal messaggi As List(Of String) = Nothing) As String
        ' The expected file is deleted first so a file left by an earlier run cannot pass for this
        ' one.
        Dim file As String = Path.Combine(Programma.Radice, "work", "output", nome & estensione)
        If IO.File.Exists(file) Then IO.File.Delete(file)
        ' Schermo.Dialogo gets the action, the path and the answer and returns the messages seen,
        ' some of which may be Nothing.
        Dim visti As List(Of String) = Schermo.Dialogo(azione, file, risposta)
        ' Without a list any non-null message fails the assertion, showing all of them joined by "
        ' | "; with a list they are appended for the caller to check.
        If messaggi Is Nothing Then Assert.Equal("", String.Join(" | ", visti.Where(Function(m) m IsNot Nothing))) Else messaggi.AddRange(visti.Where(Function(m) m IsNot Nothing))
        Return file
    End Function

    <Fact>
    Public Sub TheMissionReportWritesTheYearsSectionsAndFiguresToWord()
        Dim f As Avvia_Bilanci = ApriBilanci()
        ' A sale of area A (project 102) beside the consulting of the same area, kept only while the report's data are prepared.
        Const Vendita As String = "DELETE FROM conti WHERE IdConto = 6 DELETE FROM partitadoppia WHERE Description = N'Vendita A'"
        ' Vendita clears a sale left by an interrupted run before the insert, and runs again once
        ' the report's data are prepared.
        Esegui(Vendita)
        ' Account 6 copies the sales group 129001 under project 102; the sale credits 450 on 12
        ' May with IDGruppi A.1, IDQuadro 3 and area 1, beside the consulting 400 already on
        ' project 102.
        Esegui("INSERT INTO conti (IdConto, IdGruppo, IDMacro, IdGruppi, IdProgetto, ANNO, NomeConto) SELECT 6, IDGruppo, 3, IdGruppi, 102, 2026, Dettagli FROM gruppicoge WHERE IDGruppo = 129001 " &
               "INSERT INTO partitadoppia (NumeroTransazione, IDTransazione, DataTransazione, IDConto, IDGruppo, IDMacro, IdProgetto, Description, IdValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, IDSede, IDGruppi, IDQuadro, IDAreaBil) " &
               "VALUES (91, 91, @p0, 6, 129001, 3, 102, N'Vendita A', 1001, 0, 450, 0, 450, 1, N'A.1', 3, 1)", New Date(2026, 5, 12))
        Schermo.Completa(Sub()
                             f.SSTab2.SelectedTab = f.TabPage2
                             ' Button18 on TabPage2 opens RelazioneMissione while the sale still
                             ' exists.
                             f.Button18.PerformClick()
                         End Sub)
        ' The sale goes as soon as the data are prepared; the figures read from the form later
        ' still include its 450.
        Esegui(Vendita)
        Dim r As RelazioneMissione = Schermo.Aperta(Of RelazioneMissione)()
        ' A year mistyped with a letter: one message, and no section is copied into it.
        Dim sezioni As Integer = CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM BilancioRelazioneDiMissioneAnni"))
        ' "2O26" contains the letter O: exactly one message comes back and the section count stays
        ' the same.
        Assert.Single(Schermo.Completa(Sub()
                                           r.AnnoB.Text = "2O26"
                                           Schermo.Tasto(r.AnnoB, ChrW(13))
                                       End Sub))
        Assert.Equal(sezioni, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM BilancioRelazioneDiMissioneAnni")))
        Schermo.Completa(Sub()
                             r.AnnoB.Text = "2026"
                             Schermo.Tasto(r.AnnoB, ChrW(13))
                         End Sub)
        ' Year 2026 copies the default sections: 24 rows, the count the table is checked for after
        ' the save.
        Assert.Equal(24, Schermo.Leggi(Function() r.DataGrid2.Rows.Count))
        ' A double click on a section shows its figures under its text.
        Schermo.Completa(Sub()
                             ' Row index 10 is section 11; the double click goes to its column 3.
                             r.DataGrid2.CurrentCell = r.DataGrid2.Rows(10).Cells(3)
                             Evento(r.DataGrid2, "OnDoubleClick")
                         End Sub)
        Assert.Equal("11) Componenti del rendiconto gestionale per attività", Schermo.Leggi(Function() r.TextBox1.Text))
        ' Proventi 450 for area A and 1000 for the seeded sale; Oneri 400 for the consulting bill
        ' and 0.
        Assert.Equal({450D, 1000D}, Schermo.Leggi(Function() r.DataGrid1.Rows.Cast(Of DataGridViewRow)().Select(Function(x) CDec(x.Cells("Proventi").Value)).ToArray()))
        Assert.Equal({400D, 0D}, Schermo.Leggi(Function() r.DataGrid1.Rows.Cast(Of DataGridViewRow)().Select(Function(x) CDec(x.Cells("Oneri").Value)).ToArray()))
        ' Section 12 shows the income its Word tables list (area A's), section 13 an empty grid.
        For Each k As Integer In {11, 12}
            ' Rows 11 and 12 are sections 12 and 13: the first expects {450}, the second an empty
            ' array.
            Schermo.Completa(Sub()
                                 r.DataGrid2.CurrentCell = r.DataGrid2.Rows(k).Cells(3)
                                 Evento(r.DataGrid2, "OnDoubleClick")
                             End Sub)
            Assert.Equal(If(k = 11, {450D}, New Decimal() {}), Schermo.Leggi(Function() r.DataGrid1.Rows.Cast(Of DataGridViewRow)().Select(Function(x) CDec(x.Cells("Proventi").Value)).ToArray()))
        Next
        ' The salaries section of a year with no salaried contact: its text, and no error.
        Assert.Empty(Schermo.Completa(Sub()
                                          ' Row 22 is the salaries section; with no salaried
                                          ' contact the step must return no message.
                                          r.DataGrid2.CurrentCell = r.DataGrid2.Rows(22).Cells(3)
                                          Evento(r.DataGrid2, "OnDoubleClick")
                                      End Sub))
        Assert.Contains("Salario Minimo", Schermo.Leggi(Function() r.TextBox1.Text))
        ' Section 4 lists the year's purchase of equipment (a fixed asset at its sub-level, B.II.3).
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE Description = N'Proiettore' " &
                         "INSERT INTO partitadoppia (NumeroTransazione, IDTransazione, DataTransazione, IDConto, IDGruppo, IDMacro, IdProgetto, Description, IdValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, IDSede, IDGruppi, IDQuadro, IDAreaBil) " &
                         "VALUES (90, 90, '2026-06-10', 0, 10001, 1, 0, N'Proiettore', 1001, 900, 0, 900, 0, 1, N'B.II.3', 1, 0)")
        ' The projector, 900 debited on group 10001 with IDGruppi B.II.3 on 10 June, is added
        ' through Programma.Valore; row 3 is section 4.
        Schermo.Completa(Sub()
                             r.DataGrid2.CurrentCell = r.DataGrid2.Rows(3).Cells(3)
                             Evento(r.DataGrid2, "OnDoubleClick")
                         End Sub)
        ' Rows of group 10001 are counted, skipping the new row; the projector is deleted before
        ' the assertion, so it goes even when the count is wrong.
        Dim acquisti As Integer = Schermo.Leggi(Function() r.DataGrid1.Rows.Cast(Of DataGridViewRow)().Count(Function(x) Not x.IsNewRow AndAlso CStr(x.Cells("IDGruppo").Value) = "10001"))
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE Description = N'Proiettore'")
        Assert.Equal(1, acquisti)
        ' A payment of 150 to the creditor, and a bill of 100 from a second supplier with no city or state on file, while the document is written.
        Const Fornitori As String = "DELETE FROM partitadoppia WHERE Description IN (N'Pagamento', N'Fattura') DELETE FROM contatti WHERE IdContatto = 8 "
        ' Contact 8 has NULL city and state; the payment debits 150 on Studio Rossi's account, the
        ' bill credits 100 for contact 8.
        Esegui(Fornitori & "INSERT INTO contatti (IdContatto, NomeSocietà, Città, IdStato, IdTipoAnagrafica, IdSede) VALUES (8, N'Tipografia Verdi', NULL, NULL, 2, 1) " &
               "INSERT INTO partitadoppia (NumeroTransazione, IDTransazione, DataTransazione, IDConto, IDGruppo, IDMacro, IdProgetto, IDContatto, Description, IdValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, IDSede, IDGruppi, IDQuadro, IDAreaBil) " &
               "VALUES (92, 92, '2026-05-20', 5, 103001, 2, 101, 7, N'Pagamento', 1001, 150, 0, 150, 0, 1, N'D.', 2, 0), (93, 93, '2026-06-05', 5, 103001, 2, 101, 8, N'Fattura', 1001, 0, 100, 0, 100, 1, N'D.', 2, 0)")
        ' No message list is passed, so any message during the Word save fails the test.
        Dim file As String = SalvaCome(Sub() r.Button3.PerformClick(), "RelazioneMissione_2026", ".Docx")
        ' Both extra rows and contact 8 are removed once the document is written.
        Esegui(Fornitori)
        Dim testo As String
        ' The Open XML SDK opens the file read-only; every paragraph's text is joined with |, so
        ' the cells of a table row read in order between bars.
        Using d = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(file, False)
            testo = String.Join("|", d.MainDocumentPart.Document.Body.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph)().Select(Function(p) p.InnerText))
        End Using
        ' The year's sections from the defaults, the ETS areas' figures and the year-end creditor.
        Assert.Equal(24, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM BilancioRelazioneDiMissioneAnni WHERE Anno = 2026")))
        ' Two tables carry income: area A's 450 against its 400 of charges, and the 1000 of the
        ' seeded sale.
        Assert.Contains("|11) Componenti del rendiconto gestionale per attività|", testo)
        ' Income under Proventi, charges under Oneri, with headings that name no other area.
        Assert.Contains("|A - Attività di interesse generale|  |Proventi| |Oneri|Ricavi, rendite e proventi|" & FormatNumber(450, 2) & "|Costi e oneri|" & FormatNumber(400, 2) & "|", testo)
        Assert.Contains("|Ricavi, rendite e proventi|" & FormatNumber(1000, 2) & "|", testo)
        ' Each creditor's own year: no opening, the payment as an increase, the bills as decreases.
        Assert.Contains("|Studio Rossi|Roma|Italy|" & FormatNumber(0, 2) & "|" & FormatNumber(150, 2) & "|" & FormatNumber(400, 2) & "|" & FormatNumber(-250, 2) & "|", testo)
        ' Studio Rossi works out as opening 0, increase 150, decreases 400, year end 0 + 150 - 400
        ' = -250; Tipografia Verdi has empty city and state and ends at -100.
        Assert.Contains("|Tipografia Verdi|||" & FormatNumber(0, 2) & "|" & FormatNumber(0, 2) & "|" & FormatNumber(100, 2) & "|" & FormatNumber(-100, 2) & "|", testo)
        Schermo.Esegui(Sub() r.Close())
    End Sub

    <Fact>
    Public Sub EachStatementVariantComputesItsFiguresAndAsksAccessForItsReport()
        Dim f As Avvia_Bilanci = ApriBilanci()
        ' Sp sums every balance in StampaBilLocale, Sc the side-A balances of
        ' BilancioSezioniContra.
        Const Sp As String = "SELECT COALESCE(SUM(Saldo), 0) FROM StampaBilLocale", Sc As String = "SELECT SUM(SaldoA) FROM BilancioSezioniContra"
        ' tab, button, report, query, value: on a cash basis the unpaid consulting bill (400) is left out.
        Dim casi(,) As Object = {
            {f._SSTab2_TabPage0, f.Button3, "BilancioSezioniContraComp", Sc, 550}, {f._SSTab2_TabPage0, f.Button4, "BilancioNoValSPComp", Sp, 450},
            {f._SSTab2_TabPage0, f.Button2, "BilancioGarmevexPP", Sp, -450}, {f._SSTab2_TabPage0, f.Command84, "BilancioNoval", Sp & " WHERE IdGruppo = 150001", 400},
            {f.TabPage1, f.Button10, "BilancioSezioniContra", Sc, 150}, {f.TabPage1, f.Button7, "BilancioSezioniContraComp", Sc, 150},
            {f.TabPage1, f.Button9, "BilancioNovalSP", Sp, 850}, {f.TabPage1, f.Button6, "BilancioNoValSPComp", Sp, 850},
            {f.TabPage1, f.Button8, "BilancioNovalPP", Sp, -850}, {f.TabPage1, f.Button11, "BilancioNoval", Sp & " WHERE IdGruppo = 150001", 0},
            {f.TabPage2, f.Button13, "Bilancio2018Msc", "SELECT SUM(Saldo) FROM StampaBilLocaleCee WHERE IdGruppoC = N'B.07'", 400},
            {f.TabPage2, f.Button15, "Bilancio2018MscComp", "SELECT SUM(Saldo) FROM StampaBilLocaleCee WHERE IdGruppoC = N'C.IV'", 850}}
        ' Worked from the seed: accrual charges 150 + 400 = 550, balance sheet 850 - 400 = 450,
        ' income statement -1000 + 550 = -450; on a cash basis charges 150, balance sheet 850,
        ' income statement -1000 + 150 = -850, and the consulting group 0.
        For i As Integer = 0 To casi.GetLength(0) - 1
            Dim prima As Integer = Log().Length
            Dim k As Integer = i
            Assert.Empty(Schermo.Completa(Sub()
                                              ' Each case selects its own tab in the same step as
                                              ' its button.
                                              f.SSTab2.SelectedTab = casi(k, 0)
                                              casi(k, 1).PerformClick()
                                          End Sub))
            ' The report name must appear between tabs, followed by the preview view.
            Assert.Contains(vbTab & casi(i, 2) & vbTab & "view=acViewPreview", Log().Substring(prima))
            Assert.Equal(CDec(casi(i, 4)), CDec(Programma.Valore(Db, casi(i, 3))))
        Next
        Schermo.Esegui(Sub() f.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub EachLedgerWorkbookHoldsItsFigures()
        Dim f As PreparaMastri_Acces = ApriMastri()
        ' button, proposed name, a text and a figure the workbook holds
        Dim casi(,) As Object = {{f.Command11, "Mastri_Deb_Cred_31122026", "Studio Rossi", -400}, {f.Command9, "SaldiMastri_31122026", "Banca c/c", 850},
                                 {f.Command12, "SaldiMastri_Deb_Cred_31122026", "Studio Rossi", -400}, {f.Command8, "SaldiMastri_Deb_Cred_31122026", "Studio Rossi", -400},
                                 {f.Button2, "Journal_31122026", "Grand Total", 1550}, {f.Button3, "VariazioniBilancio_31122026", "Grand Total", 1550},
                                 {f.Button1, "Bookkeeping_Full_31122026", "Differenze di cambio", 1550}}
        ' Command12 and Command8 propose the same name; SalvaCome deletes the file before each, so
        ' each pass reads the file its own button wrote.
        For i As Integer = 0 To casi.GetLength(0) - 1
            Dim k As Integer = i
            Dim valori As List(Of Object) = Celle(SalvaCome(Sub()
                                                                f.SSTab1.SelectedTab = f._SSTab1_TabPage1
                                                                casi(k, 0).PerformClick()
                                                            End Sub, casi(i, 1)))
            Assert.Contains(casi(i, 2), valori)
            Assert.Contains(valori, Function(x) x IsNot Nothing AndAlso IsNumeric(x) AndAlso CDec(x) = CDec(casi(k, 3)))
        Next
        ' The full workbook's journal holds the year asked for, not a line of the year before (777, removed again).
        Dim giornale As New List(Of Object)
        Try
            ' A 777 debit on the bank group dated 15 December 2025, the year before the period;
            ' the Finally removes it by its description.
            Esegui("INSERT INTO partitadoppia (NumeroTransazione, DataTransazione, IDGruppo, Description, IdValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, IDSede) " &
                   "VALUES (99, @p0, 51001, N'Prova 2025', 1001, 777, 0, 777, 0, 1)", New Date(2025, 12, 15))
            Dim wb = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(SalvaCome(Sub() f.Button1.PerformClick(), "Bookkeeping_Full_31122026"))
            ' Only the Journal sheet is read, 40 rows by 20 columns, as Celle reads each sheet.
            Dim ws As Microsoft.Office.Interop.Excel.Worksheet = wb.Worksheets("Journal")
            For r As Integer = 1 To 40
                For c As Integer = 1 To 20
                    giornale.Add(ws.Cells(r, c).Value)
                Next
            Next
            wb.Close(False)
        Finally
            Esegui("DELETE FROM partitadoppia WHERE Description = N'Prova 2025'")
        End Try
        ' The 400 of 2026 is there and the 777 of 2025 is not.
        Assert.Contains(giornale, Function(x) x IsNot Nothing AndAlso IsNumeric(x) AndAlso CDec(x) = 400D)
        Assert.DoesNotContain(giornale, Function(x) x IsNot Nothing AndAlso IsNumeric(x) AndAlso CDec(x) = 777D)
        Schermo.Esegui(Sub() f.Command3.PerformClick())
        Schermo.Esegui(Sub() Schermo.Aperta(Of Avvio_stampe)().Command27.PerformClick())
    End Sub

    <Fact>
    Public Sub TheBudgetSheetOfAProjectThatIsNotThereSaysSo()
        Apri()
        ' The budget sheet of a project that is not in the list: the lookup's error is shown, not passed over.
        ' The same for the sheet of its exchange rates.
        For Each foglio As Action In {Sub() TeldaRio.Per_excel_mastri.Crea_Excel_Selezione_SF("Sheet1", 0, 1, New Date(19) {}),
                                      Sub() TeldaRio.Per_excel_mastri.Crea_Excel_Selezione_Cambi("Sheet1", 0, 1, New Date(19) {})}
            ' Each sheet is built in a fresh Excel instance, with TblInput set to a trivial query
            ' and Id_Progetto set to 999 for the call, back to 0 before Quit.
            Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                                   TeldaRio.GestisciExcel.MyXl = New Microsoft.Office.Interop.Excel.Application()
                                                                   TeldaRio.GestisciExcel.xlBook = TeldaRio.GestisciExcel.MyXl.Workbooks.Add()
                                                                   TeldaRio.ModuliUniversali.TblInput = "SELECT 1"
                                                                   TeldaRio.VariabiliComuni.Id_Progetto = 999
                                                                   foglio()
                                                                   TeldaRio.VariabiliComuni.Id_Progetto = 0
                                                                   TeldaRio.GestisciExcel.MyXl.Quit()
                                                               End Sub)
            ' Exactly one message per sheet: the lookup's error.
            Assert.Single(messaggi)
        Next
    End Sub

    <Fact>
    Public Sub TheBalanceAnnexTotalsTheLastLedgerOfASectionBeforeTheNext()
        Apri()
        ' The bank's figures under assets and the supplier's under liabilities: the bank's ledger has its total before the liabilities begin.
        Const Saldi As String = "DELETE FROM TmpBilancio WHERE IdGruppo IN (51001, 103001)"
        Dim celle As New List(Of String)
        Try
            ' TmpBilancio gets the bank (1000 debit, 150 credit, 850) and the supplier (400
            ' credit, -400); Saldi removes these groups before the insert and again in the
            ' Finally.
            Esegui(Saldi & " INSERT INTO TmpBilancio (IdGruppo, IdMacro, Apertura, MovDare, MovAvere, Saldo) VALUES (51001, 1, 0, 1000, 150, 850), (103001, 2, 0, 0, 400, -400)")
            Assert.Empty(Schermo.Completa(Sub()
                                              TeldaRio.GestisciExcel.MyXl = New Microsoft.Office.Interop.Excel.Application()
                                              TeldaRio.GestisciExcel.xlBook = TeldaRio.GestisciExcel.MyXl.Workbooks.Add()
                                              TeldaRio.GestisciExcel.xlSheet = TeldaRio.GestisciExcel.xlBook.Worksheets(1)
                                              TeldaRio.Per_excel.Crea_Excel_AllegatiBilancio(New Date(2026, 1, 1), New Date(2026, 12, 31))
                                              For r As Integer = 1 To 60
                                                  ' Columns A and B of the first 60 rows, joined by |.
                                                  celle.Add(CStr(TeldaRio.GestisciExcel.MyXl.Cells(r, 1).Value) & "|" & CStr(TeldaRio.GestisciExcel.MyXl.Cells(r, 2).Value))
                                              Next
                                              TeldaRio.GestisciExcel.MyXl.Quit()
                                          End Sub))
        Finally
            Esegui(Saldi)
        End Try
        ' The total row has an empty first column and, in the second, Totale, two spaces and the
        ' Gruppi name of the bank group.
        Dim totale As Integer = celle.IndexOf("|Totale  " & CStr(Programma.Valore(Db, "SELECT Gruppi FROM gruppicoge WHERE IDGruppo = 51001")))
        ' A range from 0 to the first row ending in |Fornitori fails both when the total is
        ' missing (-1) and when it comes after that row.
        Assert.InRange(totale, 0, celle.FindIndex(Function(x) x.EndsWith("|Fornitori")))
    End Sub

    <Fact>
    Public Sub EachLedgerReportRebuildsItsViewAndAsksAccessForIt()
        Dim f As PreparaMastri_Acces = ApriMastri()
        ' Expected figures: consulting 400, bank 850, sales -1000 because credited, Studio Rossi
        ' -400.
        Dim casi(,) As Object = {{f.Button4, "ContiArea2018", "SELECT SUM(eurodepositi - EuroPrelievi) FROM MastriAcces WHERE idgruppo = 150001", 400},
                                 {f.Command2, "ContiSaldi2018", "SELECT SUM(eurodepositi - EuroPrelievi) FROM MastriAcces WHERE idgruppo = 51001", 850},
                                 {f.Button5, "ContiSaldiArea2018", "SELECT SUM(eurodepositi - EuroPrelievi) FROM MastriAcces WHERE idgruppo = 129001", -1000},
                                 {f.Command7, "ContiSaldi2018DebCred", "SELECT SUM(EuroDepositi - EuroPrelievi) FROM MastriFornitoriAcces WHERE IDContatto = 7", -400}}
        For i As Integer = 0 To casi.GetLength(0) - 1
            ' prima is taken per pass, so each log check sees only what its own button appended.
            Dim prima As Integer = Log().Length
            Dim k As Integer = i
            Assert.Empty(Schermo.Completa(Sub()
                                              f.SSTab1.SelectedTab = f._SSTab1_TabPage0
                                              casi(k, 0).PerformClick()
                                          End Sub))
            Assert.Contains(vbTab & casi(i, 1) & vbTab & "view=acViewPreview", Log().Substring(prima))
            Assert.Equal(CDec(casi(i, 3)), CDec(Programma.Valore(Db, casi(i, 2))))
        Next
        Schermo.Esegui(Sub() f.Command3.PerformClick())
        Schermo.Esegui(Sub() Schermo.Aperta(Of Avvio_stampe)().Command27.PerformClick())
    End Sub

    <Fact>
    Public Sub TheFlowsJobMakesItsTableAndSavesTheFlowsWorkbook()
        Dim f As Avvia_Bilanci = ApriBilanci()
        ' The year's bank movements: the sale received (1000) and the exchange loss paid (150), per
        ' group they came from or went to, and per bank; the consulting on credit is no flow.
        Dim file As String = SalvaCome(Sub()
                                           f.SSTab2.SelectedTab = f._SSTab2_TabPage0
                                           ' ComContab3 on the first tab builds the flows table
                                           ' and saves FinFlows.
                                           f.ComContab3.PerformClick()
                                       End Sub, "FinFlows")
        ' Dove, group: receipts, payments, balance
        Dim casi(,) As Object = {{1, 129001, 1000D, 0D, 1000D}, {1, 182001, 0D, 150D, -150D}, {2, 51001, 1000D, 150D, 850D}}
        ' Dove 1 rows are the groups the bank's money came from or went to, Dove 2 the bank
        ' itself: 1000 in, 150 out, 850 left.
        For i As Integer = 0 To 2
            For c As Integer = 0 To 2
                ' The table name joins Flussi and this PC's name; each case checks receipts,
                ' payments and balance in turn.
                Assert.Equal(CDec(casi(i, c + 2)), CDec(Programma.Valore(Db, "SELECT " & {"Incassi", "Pagamenti", "Saldo"}(c) & " FROM Flussi" & TeldaRio.ApriSql.NomePc &
                                                                          " WHERE Dove = " & casi(i, 0) & " AND IdGruppo = " & casi(i, 1))))
            Next
        Next
        ' The consulting group 150001 never touched the bank, so it has no row.
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM Flussi" & TeldaRio.ApriSql.NomePc & " WHERE IdGruppo = 150001")))
        Dim valori As List(Of Object) = Celle(file)
        Assert.Contains("Banca c/c", valori)
        ' The workbook shows the bank's 850 and the exchange loss as -150.
        For Each v As Decimal In {850D, -150D}
            Assert.Contains(valori, Function(x) x IsNot Nothing AndAlso IsNumeric(x) AndAlso CDec(x) = v)
        Next
        Schermo.Esegui(Sub() f.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub TheClassificationsOfTheChartOfAccountsAreShownAndExported()
        Dim menu As Avvio_1 = Apri()
        ' Command1 opens Avvio_Anagrafica; Button14 on its TabPage1 lists the civil-code
        ' classification.
        Schermo.Completa(Sub() menu.Command1.PerformClick())
        Dim a As Avvio_Anagrafica = Attiva(Schermo.Aperta(Of Avvio_Anagrafica)())
        ' The civil-code classes with the groups of each, then the ETS statements' lines.
        Schermo.Completa(Sub()
                             a.SSTab1.SelectedTab = a.TabPage1
                             a.Button14.PerformClick()
                         End Sub)
        Dim c As VisualizzaClassPdC = Attiva(Schermo.Aperta(Of VisualizzaClassPdC)())
        ' Each grid row reads as IdGruppoC and SottoConto joined by a space; the bank account must
        ' appear as C.IV Banca c/c.
        Assert.Contains(Schermo.Leggi(Function() c.DataGrid1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("IdGruppoC").Value & " " & r.Cells("SottoConto").Value).ToList()), Function(x) x = "C.IV Banca c/c")
        ' Command8 exports the grid; SalvaCome fails the test on any message.
        Assert.Contains("Banca c/c", Celle(SalvaCome(Sub() c.Command8.PerformClick(), "VisualizzaClassPdC")))
        Schermo.Esegui(Sub() c.Command4.PerformClick())
        ' Attiva is applied to the registry form again before its second button is clicked.
        Attiva(a)
        Schermo.Completa(Sub()
                             a.SSTab1.SelectedTab = a.TabPage1
                             a.Button15.PerformClick()
                         End Sub)
        Dim e As VisualizzaClassEts = Schermo.Aperta(Of VisualizzaClassEts)()
        ' Here the pair is IdGruppoC and Cee: C.IV must appear under Attivo.
        Assert.Contains(Schermo.Leggi(Function() e.DataGrid1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("IdGruppoC").Value & " " & r.Cells("Cee").Value).ToList()), Function(x) x = "C.IV Attivo")
        Schermo.Esegui(Sub() e.Command4.PerformClick())
        Schermo.Esegui(Sub() a.Command10.PerformClick())
    End Sub

End Class
